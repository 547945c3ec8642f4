''' <summary>
''' Tests frmMain start-up, settings persistence, Pro and Lite modes, language switching, the CRC
''' tool, the character panel, the update choice, and lookups in the compatibility and boards files.
''' The constructor deletes the saved settings and Lang.ini and replaces the global settings object,
''' so each test starts from defaults; Dispose disposes every open form. Settings writes a settings
''' file before StartMain, because the form reads its settings when it starts. The other test
''' classes create an instance of this class to get the same setup and cleanup, and they use
''' DataFolder and Settings too.
''' </summary>
Public Class ProgramTests
    Implements IDisposable

    ''' <summary>
    ''' A folder under the common application data folder, named with the application's product
    ''' name; the boards, FWX and language files live here.
    ''' </summary>
    Public Shared ReadOnly DataFolder As String = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DalveRo", Application.ProductName)

    ''' <summary>
    ''' Works on a new settings object without calling Load, then saves it, so only what change sets
    ''' is written on top of the object's initial values.
    ''' </summary>
    Public Shared Sub Settings(ByVal change As Action(Of clsAppSettings))
        Dim saved As New clsAppSettings()
        change(saved)
        saved.Save()
    End Sub

    Public Sub New()
        ' File.Delete raises no error when the file is absent, so a first run needs no check.
        File.Delete(clsAppSettings.FileName)
        File.Delete(Path.Combine(DataFolder, "Lang.ini"))
        ' Replaces the shared settings object so nothing from the previous test's settings carries
        ' over.
        MyAppSettings.Glob = New clsAppSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Takes a snapshot with ToList first, because disposing a form removes it from OpenForms
        ' during the loop.
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            open.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub SavedCommunicationSettingsComeBackAfterRestart()
        Dim form As frmMain = Ui.StartMain()
        Ui.Get(Of TextBox)(form, "txt_TcpPort").Text = "1502"
        Ui.Get(Of TextBox)(form, "txtMBAddr").Text = "7"
        Ui.Get(Of ComboBox)(form, "cboBaud").Text = "19200"
        ' Tab index 0 is expected to be saved as interface value 1 (see the check below).
        Ui.Get(Of TabControl)(form, "TabControlInterface").SelectedIndex = 0
        Dim messages = Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "btSaveInterfaceSettings"))
        Assert.Contains("Settings Saved OK !", messages)
        ' Disposing the form forces the second StartMain to load everything from the saved file.
        form.Dispose()

        ' Reads the file with a separate object, so the check does not depend on the form's state.
        Dim read As New clsAppSettings()
        read.Load()
        Assert.Equal(1502, read.KeyDev1_GatewayTcpPort)
        Assert.Equal(1S, read.KeyInterface)

        form = Ui.StartMain()
        Assert.Equal("1502", Ui.Get(Of TextBox)(form, "txt_TcpPort").Text)
        Assert.Equal("7", Ui.Get(Of TextBox)(form, "txtMBAddr").Text)
        Assert.Equal("19200", Ui.Get(Of ComboBox)(form, "cboBaud").Text)
        Assert.Equal(0, Ui.Get(Of TabControl)(form, "TabControlInterface").SelectedIndex)
    End Sub

    <Fact>
    Public Sub StartShowsProOrLiteVersionFromSettings()
        Dim form As frmMain = Ui.StartMain()
        ' With default settings the title shows the Pro version and the verify tab is present.
        Assert.Contains(" Pro  Ver.", form.Text)
        Assert.Contains(Ui.Get(Of TabPage)(form, "TPage_FW_Verify"), Ui.Get(Of TabControl)(form, "TC1").TabPages.Cast(Of TabPage)())
        Assert.Equal(1, Ui.Get(Of TabControl)(form, "TabControlInterface").SelectedIndex)
        ' Each menu item opens its own window; the windows are then identified by Form.Name.
        For Each item As String In {"LicenseToolStripMenuItem", "ModbusCRCCalculatorToolStripMenuItem", "ModbusInterrogationToolStripMenuItem"}
            Ui.Get(Of ToolStripMenuItem)(form, item).PerformClick()
        Next
        Dim names = Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Name).ToList()
        Assert.Contains("frmEula", names)
        Assert.Contains("frmMB_Calc_CRC", names)
        Assert.Contains("frmModScan", names)
        form.Dispose()

        ' Saving the Lite flag before a new form starts switches the title and removes the verify
        ' tab.
        Settings(Sub(s) s.Key_bln_LiteVersion = True)
        form = Ui.StartMain()
        Assert.Contains(" Lite  Ver.", form.Text)
        Assert.DoesNotContain(Ui.Get(Of TabPage)(form, "TPage_FW_Verify"), Ui.Get(Of TabControl)(form, "TC1").TabPages.Cast(Of TabPage)())
    End Sub

    <Fact>
    Public Sub LanguageMenuTurnsCaptionsItalianAndBack()
        ' File.Copy does not overwrite here, which works because the constructor has already
        ' deleted any earlier Lang.ini.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(Ui).Assembly.Location), "Lang.ini"), Path.Combine(DataFolder, "Lang.ini"))
        Dim form As frmMain = Ui.StartMain()
        Dim page As TabPage = Ui.Get(Of TabPage)(form, "TPage_FW_Update")
        Dim title As String = form.Text

        ' Choosing Lang1 and answering Yes switches the captions to Italian but leaves the window
        ' title unchanged.
        Ui.Answering(DialogResult.Yes, Sub() Ui.Get(Of ToolStripMenuItem)(form, "Lang1_ToolStripMenuItem").PerformClick())
        Assert.Equal("Aggiornamento Firmware", page.Text)
        Assert.Equal(title, form.Text)
        Assert.Equal("&Esci", Ui.Get(Of ToolStripMenuItem)(form, "ExitToolStripMenuItem1").Text)

        ' Answering No keeps the current captions.
        Ui.Answering(DialogResult.No, Sub() Ui.Get(Of ToolStripMenuItem)(form, "Lang2_ToolStripMenuItem").PerformClick())
        Assert.Equal("Aggiornamento Firmware", page.Text)

        Ui.Answering(DialogResult.Yes, Sub() Ui.Get(Of ToolStripMenuItem)(form, "Lang2_ToolStripMenuItem").PerformClick())
        Assert.Equal("Firmware Update", page.Text)
        Dim read As New clsAppSettings()
        read.Load()
        ' The chosen language id 2 must be saved to the settings file.
        Assert.Equal(2S, read.KeyIdLanguage)
    End Sub

    <Fact>
    Public Sub CrcCalculatorAppendsCrcAndRefusesOddLength()
        Dim crc As New frmMB_Calc_CRC()
        crc.Show()
        ' Spaces between hex bytes are accepted; the CRC is shown in frame order, low byte first,
        ' so C5 comes before CD.
        Ui.Get(Of TextBox)(crc, "txtModbus").Text = "01 03 00 00 00 0A"
        Ui.Click(crc, "btCalcCRC")
        Assert.Equal("C5CD", Ui.Get(Of TextBox)(crc, "txtCrcCalculated").Text)
        Assert.Equal("01030000000AC5CD", Ui.Get(Of TextBox)(crc, "txtCompleteMessage").Text)

        ' Five hex digits are an odd count, so exactly one message box appears and no complete
        ' message is built.
        Ui.Get(Of TextBox)(crc, "txtModbus").Text = "01 03 0"
        Dim messages = Ui.Answering(DialogResult.OK, Sub() Ui.Click(crc, "btCalcCRC"))
        Assert.Single(messages)
        Assert.Equal("", Ui.Get(Of TextBox)(crc, "txtCompleteMessage").Text)
    End Sub

    <Fact>
    Public Sub ChrPanelFillsChrWAndConvertWhenChrRefuses()
        Dim form As frmMain = Ui.StartMain()
        ' The first click with 65 fills the boxes, so the second click must clear txtTryChr1
        ' instead of leaving its earlier text.
        Ui.Get(Of TextBox)(form, "txtTryChr_Num").Text = "65"
        Ui.Click(form, "btTryChr")
        Ui.Get(Of TextBox)(form, "txtTryChr_Num").Text = "8364"
        Ui.Click(form, "btTryChr")
        Assert.Equal("", Ui.Get(Of TextBox)(form, "txtTryChr1").Text)
        ' ChrW and the conversion box both take code 8364.
        Assert.Equal(ChrW(8364), Ui.Get(Of TextBox)(form, "txtTryChrW").Text)
        Assert.Equal(ChrW(8364), Ui.Get(Of TextBox)(form, "txtTryConvertToChar").Text)
    End Sub

    <Fact>
    Public Sub AutomaticUpdatesChoiceIsSavedOnlyAfterLoad()
        Dim form As frmMain = Ui.StartMain()
        ' Starting the form alone must not create the settings file.
        Assert.False(File.Exists(clsAppSettings.FileName))
        Dim combo = Ui.Get(Of ToolStripComboBox)(form, "ToolStripComboBox_AutomaticUpdatesEnable")
        Assert.Equal("Disabled", combo.Text)

        ' Changing the combo after load saves at once and makes the updates status label
        ' available.
        combo.Text = "Enabled"
        Dim read As New clsAppSettings()
        read.Load()
        Assert.True(read.Key_WebUpdates_Automatic)
        Assert.True(Ui.Get(Of ToolStripStatusLabel)(form, "ToolStripUpdatesStatus").Available)
    End Sub

    <Fact>
    Public Sub FirmwareCompatibilityFollowsTheGroupsOfFwx()
        Directory.CreateDirectory(Path.Combine(DataFolder, "Boards"))
        ' A comment line, a blank line made of spaces, group A with 231 and 353, and group B with
        ' 241.
        File.WriteAllText(Path.Combine(DataFolder, "Boards", "FWX.txt"),
            "; code, name, code to simulate" & vbLf & "[BOARDS_A]" & vbLf & "      " & vbLf & "231,GC315,231" & vbLf & "353,GC353,231" & vbLf & "[BOARDS_B]" & vbLf & "241,REWIND2,241" & vbLf)
        Try
            Dim form As frmMain = Ui.StartMain()
            Ui.Get(Of TextBox)(form, "txt_FW_Compatib_1").Text = "353"
            Ui.Get(Of TextBox)(form, "txt_FW_Compatib_2").Text = "231"
            ' 353 and 231 are in the same group, so they are reported as compatible together with
            ' the code to simulate.
            Assert.Contains("compatible. FW Code to simulate : 231", Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "bt_Verify_FW_Compatibility"))(0))
            Ui.Get(Of TextBox)(form, "txt_FW_Compatib_2").Text = "241"
            ' 241 is in group B, not group A.
            Assert.Contains("NOT compatible", Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "bt_Verify_FW_Compatibility"))(0))
            Ui.Get(Of TextBox)(form, "txt_FW_Compatib_2").Text = "abc"
            Assert.Contains("not valid", Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "bt_Verify_FW_Compatibility"))(0))
            Ui.Get(Of TextBox)(form, "txt_FW_Compatib_2").Text = "99999999999"
            ' A value too large for Integer is expected to show no message box at all.
            Assert.Empty(Ui.Answering(DialogResult.OK, Sub() Ui.Click(form, "bt_Verify_FW_Compatibility")))

            Dim name As String = "", group As String = ""
            Dim sim As Integer = 0
            ' The return value is 0 for a code found in the file and 2 for a code missing from it;
            ' with the file deleted it becomes 1.
            Assert.Equal(Of Object)(CByte(0), Ui.Call(form, "ReadFile_FW_Compatible", 241, name, group, sim))
            Assert.Equal(Of Object)(CByte(2), Ui.Call(form, "ReadFile_FW_Compatible", 999, name, group, sim))
            File.Delete(Path.Combine(DataFolder, "Boards", "FWX.txt"))
            Assert.Equal(Of Object)(CByte(1), Ui.Call(form, "ReadFile_FW_Compatible", 241, name, group, sim))
        Finally
            ' Removes the file even when an assertion failed before the deletion inside Try.
            File.Delete(Path.Combine(DataFolder, "Boards", "FWX.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub BoardsFileLookupReturnsFoundMissingAndUnknown()
        Dim boards As String = Path.Combine(DataFolder, "Boards", "RWboards.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(boards))
        ' Only the [BOARDS] section counts: code 500 appears only under [OTHER], and a line of
        ' tabs and spaces is skipped.
        File.WriteAllText(boards, "; columns" & vbLf & "[OTHER]" & vbLf & "500,0,9999,X,1,1,0,1,1,0" & vbLf & "[BOARDS]" & vbLf & vbTab & "     " & vbLf & "241,0,100,REWIND2,1,10000,0,1,2,0,3,4,0,9999,8001A000" & vbLf)
        Try
            Dim form As frmMain = Ui.StartMain()
            ' An array is passed so the ByRef outputs that MethodInfo.Invoke writes back can be
            ' read from its elements.
            Dim args As Object() = {241, 50, "", 0, 0, 0, 0, 0, 0, 0, 0, False, 0UL, 0}
            Assert.Equal(Of Object)(CByte(0), Ui.Call(form, "ReadFile_RWboards", args))
            Assert.Equal(Of Object)("REWIND2", args(2))
            Assert.Equal(Of Object)(10000, args(4))
            Assert.Equal(Of Object)(&H8001A000UL, args(12))
            Assert.Equal(Of Object)(&H1A000, args(13))

            ' A second value of 200 still finds the board but is expected to leave element 3 at 0.
            args(1) = 200
            Assert.Equal(Of Object)(CByte(0), Ui.Call(form, "ReadFile_RWboards", args))
            Assert.Equal(Of Object)(0, args(3))
            args(0) = 500
            ' 500 is outside [BOARDS], so the result is 2 (not found).
            Assert.Equal(Of Object)(CByte(2), Ui.Call(form, "ReadFile_RWboards", args))
            File.Delete(boards)
            ' With the file gone the result is 1.
            Assert.Equal(Of Object)(CByte(1), Ui.Call(form, "ReadFile_RWboards", args))
        Finally
            File.Delete(boards)
        End Try
    End Sub
End Class
