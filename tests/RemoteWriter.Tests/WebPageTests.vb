''' <summary>
''' Tests that a folder of web pages is packed into a flash image with a file table, and that the
''' image can be sent to a simulated board and read back. Each test gets a fresh temp folder holding
''' two files. Dispose removes that folder along with the ProgramTests instance. The first test
''' checks the table against WPages.bin. The second runs the form in an AppDomain of its own, where
''' it sends the pages and reads the flash.
''' </summary>
Public Class WebPageTests
    Implements IDisposable

    Private ReadOnly program As New ProgramTests()
    ''' <summary>
    ''' The GUID in the name keeps separate runs from sharing a folder.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "rwweb-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "index.htm"), "<html>hi</html>")
        File.WriteAllText(Path.Combine(folder, "a.css"), "b{c:d}")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Dispose()
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub FolderIsPackedWithItsFat()
        Dim form As frmMain = Ui.StartMain()
        Ui.Get(Of TextBox)(form, "txt_WebPage_Dir").Text = folder
        Ui.Click(form, "bt_ReadWebPages")

        Dim list = Ui.Get(Of ListBox)(form, "ListBox_WebFiles")
        Assert.Equal(2, list.Items.Count)
        Assert.Equal(Color.LightGreen, Ui.Get(Of PictureBox)(form, "Pic_Led_WP_ReadFiles").BackColor)
        ' The table holds eight words per file, with addresses stored low word first: words i*8+2
        ' and +3 give the name address, +4 and +5 the data address, and +6 the length.
        Dim fat = DirectCast(Ui.Get(form, "i32WebFile_FAT"), Integer())
        Dim files = DirectCast(Ui.Get(form, "FileWeb"), clsWebFile())
        For i As Integer = 0 To 1
            Dim name As String = list.Items(i).ToString()
            Assert.Equal(CInt(New FileInfo(Path.Combine(folder, name)).Length), fat(i * 8 + 6))
        Next
        ' Each file is "/name", a NUL, the data, then two NULs, in 16-bit words low byte first: byte n
        ' of the flash stands at n Xor 1 of the image, whose start is the first file's name address.
        Dim packed As Byte() = File.ReadAllBytes(Path.Combine(Application.StartupPath, "WPages.bin"))
        ' Joins a high word and a low word into an address, then subtracts the first name's
        ' address to get a byte offset into the image. For example, high 2 and low 16 against a
        ' base of high 2 and low 0 gives 16.
        Dim offset As Func(Of Integer, Integer) = Function(word) ((fat(word + 1) << 16) Or fat(word)) - ((fat(3) << 16) Or fat(2))
        For i As Integer = 0 To 1
            Dim name As String = "/" & Path.GetFileName(list.Items(i).ToString())
            Dim at As Integer = offset(i * 8 + 2)
            ' Reads name.Length+1 bytes so that the terminating NUL is checked as well.
            Assert.Equal(name & ChrW(0), String.Concat(Enumerable.Range(0, name.Length + 1).Select(Function(n) ChrW(packed((at + n) Xor 1)))))
            Dim content As Byte() = File.ReadAllBytes(Path.Combine(folder, name.Substring(1)))
            at = offset(i * 8 + 4)
            Assert.Equal(content, Enumerable.Range(0, content.Length).Select(Function(n) packed((at + n) Xor 1)).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub PagesSentAreReadBackFromFlash()
        Using board As New BoardProcess("")
            ' SendFile_WebPage splits Application.ProductVersion into four numbers. Under the test host
            ' that is the host's version, so the job runs in an AppDomain of its own, where Mono takes
            ' the version of RemoteWriter.exe, the assembly that asks.
            Dim directoryName As String = Path.GetDirectoryName(GetType(Ui).Assembly.Location)
            Dim setup As New AppDomainSetup With {.ApplicationBase = directoryName, .ConfigurationFile = GetType(Ui).Assembly.Location & ".config"}
            Dim domain As AppDomain = AppDomain.CreateDomain("web pages", Nothing, setup)
            Try
                ' DoCallBack passes no arguments, so the port and folder travel as domain data. A
                ' failure comes back as text under "error" because the exception is caught inside
                ' the domain.
                domain.SetData("port", board.Port.ToString())
                domain.SetData("folder", folder)
                domain.DoCallBack(AddressOf SendAndReadBack)
                Assert.True(domain.GetData("error") Is Nothing, CStr(domain.GetData("error")))
            Finally
                ' Runs even when the test fails, so no domain outlives it.
                AppDomain.Unload(domain)
            End Try
        End Using
    End Sub

    Private Shared Sub SendAndReadBack()
        ' This domain's data folder is the program's own: its settings file is put back afterwards.
        Dim settings As String = clsAppSettings.FileName
        ' Nothing here records that no settings file existed, so the file is deleted afterwards
        ' instead of restored.
        Dim saved As Byte() = If(File.Exists(settings), File.ReadAllBytes(settings), Nothing)
        Try
            SendAndReadBackInDomain()
        Catch e As Exception
            AppDomain.CurrentDomain.SetData("error", e.ToString())
        End Try
        If saved IsNot Nothing Then
            File.WriteAllBytes(settings, saved)
        Else
            File.Delete(settings)
        End If
    End Sub

    Private Shared Sub SendAndReadBackInDomain()
        Dim form As New frmMain()
        form.Show()
        Ui.Get(Of TabControl)(form, "TabControlInterface").SelectedIndex = 1
        Ui.Get(Of TextBox)(form, "txt_IPAddress").Text = "127.0.0.1"
        Ui.Get(Of TextBox)(form, "txt_TcpPort").Text = CStr(AppDomain.CurrentDomain.GetData("port"))
        Ui.Get(Of TextBox)(form, "txtMBAddr").Text = "1"
        Ui.Get(Of TextBox)(form, "txt_WebPage_Dir").Text = CStr(AppDomain.CurrentDomain.GetData("folder"))
        Ui.Click(form, "bt_ReadWebPages")

        ' Yes answers the prompts shown while sending. The collected messages become the failure
        ' text if the transfer LED is not green.
        Dim messages = Ui.Answering(DialogResult.Yes, Sub() Ui.Click(form, "bt_SendWebPages"))
        Assert.True(Color.LightGreen = Ui.Get(Of PictureBox)(form, "Pic_Led_WP_Transfer").BackColor, String.Join("|", messages))

        Ui.Get(Of TextBox)(form, "txt_FlashRead_NByte").Text = "16"
        messages = Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "bt_ReadWebPagesFromFlashSPI"))
        Dim packed As Byte() = File.ReadAllBytes(Path.Combine(Application.StartupPath, "WPages.bin"))
        Dim expected As String = String.Join(" ", packed.Take(16).Select(Function(b) b.ToString("X2")))
        ' The read must produce exactly one message: the header followed by the image's first 16
        ' bytes in hex, taken without the Xor swap. This shows that the flash holds what was
        ' packed.
        Assert.Equal("Flash SPI &H20300 :" & vbCrLf & expected, messages.Single())

        Ui.Get(Of TextBox)(form, "txt_FlashRead_NByte").Text = "129"
        messages = Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "bt_ReadWebPagesFromFlashSPI"))
        ' A count of 129 must fail with exactly this single message.
        Assert.Equal("Lettura non riuscita ", messages.Single())
        form.Dispose()
    End Sub
End Class
