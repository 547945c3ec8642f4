''' <summary>Reflection on the program's forms, and answers to the message boxes they show.</summary>
Public NotInheritable Class Ui
    ''' <summary>
    ''' Includes non-public and static members, so private fields, controls and methods of the forms
    ''' can be reached.
    ''' </summary>
    Private Const All As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>
    ''' If target is a Type, its static members are read; otherwise the instance's members are. A
    ''' property is tried first, then a field; if neither exists, GetValue is called on Nothing and
    ''' fails.
    ''' </summary>
    Public Shared Function [Get](ByVal target As Object, ByVal name As String) As Object
        Dim type As Type = If(TryCast(target, Type), target.GetType())
        Dim instance As Object = If(TypeOf target Is Type, Nothing, target)
        Dim prop As PropertyInfo = type.GetProperty(name, All)
        Return If(prop IsNot Nothing, prop.GetValue(instance), type.GetField(name, All).GetValue(instance))
    End Function

    Public Shared Function [Get](Of T)(ByVal target As Object, ByVal name As String) As T
        Return CType([Get](target, name), T)
    End Function

    ''' <summary>
    ''' Sets fields only, and only on an instance.
    ''' </summary>
    Public Shared Sub [Set](ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, All).SetValue(target, value)
    End Sub

    ''' <summary>
    ''' Looks up the method by name only, so an overloaded name cannot be resolved; ByRef outputs
    ''' are written back into args.
    ''' </summary>
    Public Shared Function [Call](ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, All).Invoke(target, args)
    End Function

    Public Shared Sub Click(ByVal form As Object, ByVal button As String)
        ' Calls the protected OnClick, so the Click handlers run without the checks that
        ' PerformClick makes.
        [Get](Of Control)(form, button).GetType().GetMethod("OnClick", All).Invoke([Get](form, button), New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Runs action while message boxes are answered with answer; returns their texts.</summary>
    Public Shared Function Answering(ByVal answer As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' The timer ticks while a modal message box runs its own message loop, and it closes the
        ' box from inside that loop.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub(s, e)
                                   For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       ' The text comes from the box's private msgbox_text field
                                       ' when the type has one, and from its caption otherwise.
                                       If Not open.GetType().FullName.Contains("MessageBox") Then Continue For
                                       Dim text As FieldInfo = open.GetType().GetField("msgbox_text", All)
                                       texts.Add(If(text IsNot Nothing, CStr(text.GetValue(open)), open.Text))
                                       ' Setting DialogResult before Close makes the box return
                                       ' answer to the code that showed it.
                                       open.DialogResult = answer
                                       open.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Runs even when action throws, so the timer never outlives the call.
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

    Public Shared Function StartMain() As frmMain
        Dim form As New frmMain()
        form.Show()
        ' Processes pending messages so the form's load and show handlers finish before the test
        ' uses it.
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Keeps processing messages for the given number of milliseconds, checking every 10 ms.
    ''' </summary>
    Public Shared Sub Pump(ByVal milliseconds As Integer)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Shared Function Start(ByVal file As String, ByVal arguments As String, ByVal ready As Func(Of Boolean)) As Process
        Dim started As Process = Process.Start(New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim i As Integer = 0
        ' Polls ready up to 100 times at 100 ms and returns the process even if ready never became
        ' true.
        While i < 100 AndAlso Not ready()
            Threading.Thread.Sleep(100)
            i += 1
        End While
        Return started
    End Function

    ''' <summary>
    ''' Reports whether a TCP connection to the local port succeeds.
    ''' </summary>
    Public Shared Function Listening(ByVal port As Integer) As Boolean
        Try
            Using New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function
End Class

''' <summary>The board stand-in of stubs/, started for one test: TCP on a free port, and optionally RTU on a pty pair.</summary>
Public NotInheritable Class BoardProcess
    Implements IDisposable

    ''' <summary>
    ''' Picks a random port from 15000 to 19999.
    ''' </summary>
    Public ReadOnly Port As Integer = 15000 + New Random().Next(5000)
    Public ReadOnly ProgramEnd As String
    Public ReadOnly BoardEnd As String
    Private ReadOnly board As Process
    Private ReadOnly socat As Process

    Public Sub New(ByVal registers As String, Optional ByVal objects As String = "DalveRo|REWIND2|RW02502410123",
                   Optional ByVal serial As Boolean = False, Optional ByVal startBoard As Boolean = True)
        ' The register text goes into a temporary file whose path is passed with --regs.
        Dim regs As String = Path.GetTempFileName()
        File.WriteAllText(regs, registers)
        Dim rtu As String = ""
        If serial Then
            ' A random suffix keeps the link paths of different instances apart.
            Dim id As String = Guid.NewGuid().ToString("N").Substring(0, 8)
            Dim programPath As String = "/tmp/ttyRW0-" & id
            Dim boardPath As String = "/tmp/ttyRW1-" & id
            ProgramEnd = programPath
            BoardEnd = boardPath
            ' socat joins two raw pseudo-terminals and names them with symbolic links; start-up
            ' waits until both links exist.
            socat = Ui.Start("socat", $"pty,raw,echo=0,link={programPath} pty,raw,echo=0,link={boardPath}", Function() File.Exists(boardPath) AndAlso File.Exists(programPath))
            rtu = " --rtu " & boardPath
        End If
        ' Without the board process, only the pair of pseudo-terminals is created and board stays
        ' Nothing.
        If Not startBoard Then Return
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(Ui).Assembly.Location), "BoardStub.exe")
        Dim boardPort As Integer = Port
        ' Runs the stub under mono with the port, the object string, the register file and any RTU
        ' device, and waits until the port accepts connections.
        board = Ui.Start("mono", $"{exe} --port {boardPort} --objects ""{objects}"" --regs {regs}{rtu}", Function() Ui.Listening(boardPort))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The ?. operator skips a process that was never started, and errors from ones that have
        ' already ended are ignored.
        For Each started As Process In {board, socat}
            Try
                started?.Kill()
                started?.WaitForExit()
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class
