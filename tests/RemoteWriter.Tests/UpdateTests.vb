''' <summary>
''' Tests the web update check, driven through the main form's menu against a local FTP server
''' started by each test. CheckThroughMenu clicks the menu item, waits for the form to report that
''' the check has finished, and returns the status label. Each test then asserts the label's text
''' and tooltip. The shared ProgramTests instance is disposed along with the test class.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    Private ReadOnly program As New ProgramTests()

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
    End Sub

    ''' <summary>
    ''' Polls bln_WebUpdate_Finished every 100 ms for up to 30 seconds. A timeout raises nothing
    ''' here, so a stuck check shows up only as a wrong status in the caller.
    ''' </summary>
    Private Shared Function CheckThroughMenu(ByVal form As frmMain, Optional ByVal answer As DialogResult = DialogResult.OK) As ToolStripStatusLabel
        Ui.Answering(answer, Sub()
                                          Ui.Get(Of ToolStripMenuItem)(form, "ChekWebUpdatesToolStripMenuItem").PerformClick()
                                          Dim watch As Stopwatch = Stopwatch.StartNew()
                                          While Not Ui.Get(Of Boolean)(form, "bln_WebUpdate_Finished") AndAlso watch.ElapsedMilliseconds < 30000
                                              Ui.Pump(100)
                                          End While
                                          Ui.Pump(1500)
                                      End Sub)
        ' Rebuilds the strip from the form's update state before the label is read.
        form.WebUpdate_UpdateToolStrip()
        Return Ui.Get(Of ToolStripStatusLabel)(form, "ToolStripUpdatesStatus")
    End Function

    <Fact>
    Public Sub NewerBoardFileLandsInBoardsFolder()
        Dim local As String = Path.Combine(ProgramTests.DataFolder, "Boards", "RWboards.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(local))
        ' The local file is at level 1 and the server copy is at level 2, so the server copy is
        ' newer and must replace it. The NEW line proves that it did.
        File.WriteAllText(local, "[CONFIG]" & vbLf & "FileLevel=1" & vbLf & "[BOARDS]" & vbLf)
        Using ftp As New FtpServer("127.0.0.2")
            ftp.Put("Boards/RWboards.txt", "[CONFIG]" & vbLf & "FileLevel=2" & vbLf & "[BOARDS]" & vbLf & "241,0,9999,NEW" & vbLf)
            ProgramTests.Settings(Sub(s) s.Key_ConfData_UpdateSite = "127.0.0.2")
            Dim form As frmMain = Ui.StartMain()

            Dim status As ToolStripStatusLabel = CheckThroughMenu(form)

            Assert.Equal("Update: ok, updated", status.Text)
            Assert.Contains("NEW", File.ReadAllText(local))

            ' A newer setup that cannot start (a plain file here) leaves the program not updated.
            Dim setup As String = Application.ProductName & "_99_0_0.exe"
            ftp.Put("Setup/" & setup, "not a program")
            Try
                ' Yes answers the prompt to run the newer setup. The downloaded copy is removed
                ' from Temp even if the assertion fails.
                Assert.Equal("Update: not updated", CheckThroughMenu(form, DialogResult.Yes).Text)
            Finally
                File.Delete(Path.Combine(ProgramTests.DataFolder, "Temp", setup))
            End Try
        End Using
        File.Delete(local)
    End Sub

    <Fact>
    Public Sub RefusedLoginShowsFtpError()
        ' The server expects a different password from the one the program sends, so the login is
        ' refused.
        Using ftp As New FtpServer("127.0.0.2", "another password")
            ftp.Put("Boards/RWboards.txt", "[CONFIG]" & vbLf & "FileLevel=2" & vbLf)
            ProgramTests.Settings(Sub(s) s.Key_ConfData_UpdateSite = "127.0.0.2")
            Dim form As frmMain = Ui.StartMain()

            Dim status As ToolStripStatusLabel = CheckThroughMenu(form)

            Assert.Equal("Update: failed", status.Text)
            Assert.Contains("Error in ftp connection (127.0.0.2)", status.ToolTipText)
        End Using
    End Sub
End Class
