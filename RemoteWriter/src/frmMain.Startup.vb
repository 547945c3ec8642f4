' Sets up the main form: the constructor creates the per-application data folders, and the Load
' handler fills the connection, interface and file controls from saved settings, hides features in
' the lite edition, sets the title and may start the automatic update check. Each Load step has
' its own Try, so a failure is logged and the next step still runs. Device_Connection uses the
' shared blnConnectionActive flag to open or close the board link, and clears the device fields
' with Blank_Modem_Fields each time.
Imports System.IO
Imports System.IO.Ports
Imports LibErrorLoggerNet2
Imports clsLanguages
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Visual Basic array bounds are upper bounds, so these hold 31, 31 and 257 elements.
    ''' </summary>
    Public i32GlbFileDim(30) As Integer
    Public FileWeb(30) As clsWebFile
    Public i32WebFile_FAT(256) As Integer

    Private WithEvents serialPort As New SerialPort
    Public lang As New clsLanguages.clsLanguages()

    ''' <summary>
    ''' Upper bound RXBUF_MAXBYTES, so the receive buffer holds RXBUF_MAXBYTES + 1 bytes.
    ''' </summary>
    Dim bySerialRxMsg(RXBUF_MAXBYTES) As Byte
    ''' <summary>
    ''' Both crypto buffers are 16 bytes (indices 0 to 15).
    ''' </summary>
    Dim Crypto_MD5(15) As Byte
    Dim Crypto_AES_First(15) As Byte


    ''' <summary>
    ''' Starts with one element, index 0.
    ''' </summary>
    Private MemFwBlock(0) As clsBlockFW
    ''' <summary>
    ''' Upper bound 8388608 gives 8388609 bytes, allocated with every form instance.
    ''' </summary>
    Private byMem8MB(8388608) As Byte

    Private ColorPassed As Color = Color.LightGreen
    Private ColorNotPassed As Color = Color.Red
    Private ColorNotExecuted As Color = Color.DarkGray
    Private ColorYellow As Color = Color.Yellow
    Private ColorAuxValid As Color = Color.LightGreen
    Private ColorAuxNotValid As Color = Color.Black

    ''' <summary>
    ''' Six bytes, indices 0 to 5.
    ''' </summary>
    Private by_ID_Device(5) As Byte

    Public WithEvents locUpdateTask As clsCheckForUpdates.CheckForUpdates

    ''' <summary>
    ''' Both folders are created here, before Load runs, so later code can read and write in them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Dim strPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        ' The folder sits under the common application data folder, named after the product.
        strPath = Path.Combine(strPath, "DalveRo\" & Application.ProductName)
        strApplicationFilesPath = strPath
        If Not Directory.Exists(strPath) Then
            Directory.CreateDirectory(strPath)
        End If
        ' Builds on strApplicationFilesPath, so it must come after that field is set.
        strPath = Path.Combine(strApplicationFilesPath, "Boards")
        strPathBoardsFile = strPath
        If Not Directory.Exists(strPath) Then
            Directory.CreateDirectory(strPath)
        End If
        NumLang = 2
        ' Stays False through the whole of frmMain_Load and becomes True only on its last line,
        ' which runs even when a Load step fails.
        bln_Accept_AutomaticUpdate_Change = False
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            blnFlagDiagnostic = False
            FlagDiagnosticExtended = 0
            blnModbusRTU = False
            blnWaitingResponse = False
            blnCommunicationCommitted = False
            Dim i32Count As Integer = 0
            Dim i32Interface As Integer
            Dim strTemp As String
            Dim strTemp2 As String
            Try
                ' Lists the detected ports and preselects the first one; a saved port set later
                ' overrides it.
                If My.Computer.Ports.SerialPortNames.Count > 0 Then
                    For i As Integer = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                        cboCOMPorts.Items.Add(My.Computer.Ports.SerialPortNames(i))
                        i32Count += 1
                    Next
                    If i32Count > 0 Then
                        cboCOMPorts.Text = cboCOMPorts.Items(0).ToString()
                    End If
                End If
            Catch ex As Exception
                LibErrorLogToDiskNet2.Log(ex.Message & " - frmMain_Load -  Retriving COM ports.", True)
            End Try
            ' Defaults to 2, which selects Ethernet below, if settings fail to load before
            ' KeyInterface is read.
            i32Interface = 2
            Try
                MyAppSettings.Glob.Load()
                txt_IPAddress.Text = MyAppSettings.Glob.KeyDev1_IP
                txt_TcpPort.Text = MyAppSettings.Glob.KeyDev1_GatewayTcpPort.ToString()
                txtMBAddr.Text = MyAppSettings.Glob.KeyDev1_DeviceBusAddress
                i32Interface = MyAppSettings.Glob.KeyInterface
                FlagDiagnosticExtended = MyAppSettings.Glob.Key_DiagnosticExtended
                strTemp = MyAppSettings.Glob.KeyDev1_SerialPort_COM
                ' A blank saved port keeps the first detected port.
                If strTemp.Trim() <> String.Empty Then
                    cboCOMPorts.Text = strTemp
                End If
                cboBaud.Text = MyAppSettings.Glob.KeyDev1_SerialPort_Baud
                ' An out-of-range saved index throws here, which skips the rest of this block,
                ' including the file name and web page folder.
                cboParity.SelectedIndex = MyAppSettings.Glob.KeyDev1_SerialPort_Parity_Index
                cboNBit.Text = MyAppSettings.Glob.KeyDev1_SerialPort_NBit
                cboStopBit.SelectedIndex = MyAppSettings.Glob.KeyDev1_SerialPort_StopBit_Index
                cboHandshake.SelectedIndex = MyAppSettings.Glob.KeyDev1_SerialPort_HandShake_index
                If MyAppSettings.Glob.KeyDev1_SerialPort_IsUSB = 1 Then
                    ChkUSB.Checked = True
                Else
                    ChkUSB.Checked = False
                End If
                ' For a USB link the baud panel is disabled.
                If ChkUSB.Checked Then
                    Panel_Serial_Baud.Enabled = False
                Else
                    Panel_Serial_Baud.Enabled = True
                End If
                txtFWUpd_FileName.Text = MyAppSettings.Glob.Key_FileToRead
                txt_WebPage_Dir.Text = MyAppSettings.Glob.Key_Dir_WebPage
            Catch ex As Exception
                LibErrorLogToDiskNet2.Log(ex.Message & " - frmMain_Load -  Retriving MyAppSettings.", True)
            End Try
            Try
                ' Only the value 2 selects Ethernet and tab 1; any other value, such as 0 or 1,
                ' selects the serial port and tab 0.
                If i32Interface = 2 Then
                    Modbus_Interface = EnumInterface.INTERFACE_ETHERNET
                    TabControlInterface.SelectTab(1)
                Else
                    Modbus_Interface = EnumInterface.INTERFACE_SERIALPORT
                    TabControlInterface.SelectTab(0)
                End If
            Catch ex As Exception
                LibErrorLogToDiskNet2.Log(ex.Message & " - frmMain_Load -  Interface selection.", True)
            End Try
            ' Starts as True; if reading the setting throws, it stays True but no tabs are
            ' removed.
            blnGlbLiteVersion = True
            Try
                blnGlbLiteVersion = MyAppSettings.Glob.Key_bln_LiteVersion
                If blnGlbLiteVersion Then
                    UtilityToolStripMenuItem.Visible = False
                    TC1.TabPages.Remove(TPage_FW_Verify)
                    TC1.TabPages.Remove(TPage_ProgramFile)
                    TC1.TabPages.Remove(TPage_DeviceInfo)
                    TC1.TabPages.Remove(TPage_WebPages)
                    TCDevInfo.Visible = False
                    GBox_Dance.Visible = False
                    Panel_Rewind_DevInfo.Visible = False
                    chkAutoFirmwareWrite.Visible = False
                    btFirmwareChange.Visible = False
                End If
            Catch ex As Exception
                LibErrorLogToDiskNet2.Log(ex.Message & " - frmMain_Load -  Version setting.", True)
            End Try
            Try
                strTemp = Application.ProductVersion
                Dim strVersion As String
                Dim i32Pos As Integer = strTemp.LastIndexOf(".")
                strVersion = strTemp.Substring(0, i32Pos)
                If blnGlbLiteVersion Then
                    strTemp = "Lite "
                Else
                    strTemp = "Pro "
                End If
                ' strTemp ends with a space, so the title reads "Name Lite  Ver.2.1.3" with a
                ' double space.
                Me.Text = Application.ProductName & " " & strTemp & " Ver." & strVersion
            Catch ex As Exception
                LibErrorLogToDiskNet2.Log(ex.Message & " - frmMain_Load -  Revision setting.", True)
            End Try
            i32NumMemBlocks = 0
            blnStopTx = False
            i32CntSecond = 0
            Try
                strTemp = "http://www.vendor.example/software/RemoteWriter"
                strTemp2 = "http://update.vendor.example/RemoteWriter/"
                ' Either of two older saved update paths is replaced by the current one and saved,
                ' so the rewrite happens only once.
                If MyAppSettings.Glob.KeyWeb_HttpFilePath = strTemp Or MyAppSettings.Glob.KeyWeb_HttpFilePath = strTemp2 Then
                    MyAppSettings.Glob.KeyWeb_HttpFilePath = "http://files.vendor.example/RemoteWriter/"
                    MyAppSettings.Glob.Save()
                End If
            Catch ex As Exception
                LibErrorLogToDiskNet2.Log(ex.Message & " - frmMain_Load -  web Update path setting verification.", True)
            End Try
            Try
                ' With automatic updates on, the check starts during Load; otherwise the status
                ' item is hidden and the combo shows "Disabled".
                If MyAppSettings.Glob.Key_WebUpdates_Automatic Then
                    WebUpdate_2022_Exec()
                Else
                    ToolStripUpdatesStatus.Visible = False
                    ToolStripComboBox_AutomaticUpdatesEnable.Text = "Disabled"
                End If
            Catch ex As Exception
                LibErrorLogToDiskNet2.Log(ex.Message & " - frmMain_Load -  automatic web Update .", True)
            End Try
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- frmMain_Load - ", True)
        End Try
        ' Sits outside every Try, so it runs on every Load, even after a logged failure.
        bln_Accept_AutomaticUpdate_Change = True
    End Sub

    Private Sub btExit_Click(sender As Object, e As EventArgs) Handles btExit.Click
        Application.Exit()
    End Sub

    Private Sub Pic_Connection_Click(sender As Object, e As EventArgs) Handles Pic_Connection.Click
        Device_Connection()
    End Sub

    ''' <summary>
    ''' Toggles the link: when inactive it opens the connection and starts polling, and when active
    ''' it stops polling and closes it.
    ''' </summary>
    Public Sub Device_Connection()
        Try
            ' The grey icon marks the change in progress. Refresh and a 50 ms sleep let it paint
            ' before the open or close call can block the UI thread.
            Pic_Connection.Image = My.Resources.Connect_50_grey
            Pic_Connection.Refresh()
            Thread.Sleep(50)
            Blank_Modem_Fields()
            ' If OpenBoardConnection returns False, the icon stays grey and the timer stays off.
            ' blnCommunicationCommitted stays True either way.
            If Not blnConnectionActive Then
                blnCommunicationCommitted = True
                blnConnectionActive = OpenBoardConnection()
                If blnConnectionActive Then
                    Pic_Connection.Image = My.Resources.Connect_50_red
                    TimerBoardInterrogation.Enabled = True
                End If
            Else
                ' Polling stops before CloseBoardConnection, so no new interrogation tick is
                ' started on a closing link.
                blnConnectionActive = False
                TimerBoardInterrogation.Enabled = False
                CloseBoardConnection()
                Pic_Connection.Image = My.Resources.Connect_50_high_green
            End If
        Catch ex As Exception
            LibErrorLogToDiskNet2.Log(ex.Message & "- Device_Connection - ", True)
        End Try
    End Sub

    ''' <summary>
    ''' Clears every device-info field so no values from an earlier board stay on screen, and resets
    ''' the modem firmware box colour to LemonChiffon.
    ''' </summary>
    Public Sub Blank_Modem_Fields()
        txtBoardCode.Text = String.Empty
        txtIdCode.Text = String.Empty
        txtDevInfo_HW_Ver.Text = String.Empty
        txtDevInfo_GSM_Level.Text = String.Empty
        txt_Network_Mode.Text = String.Empty
        txtDevInfo_Switch.Text = String.Empty
        txtDevInfo_DigitalInputs.Text = String.Empty
        txtDevInfo_DigitalOutputs.Text = String.Empty
        txtDevInfo_VBattMain.Text = String.Empty
        txtDevInfo_VBattBackup.Text = String.Empty
        txtDevInfo_Modem_IMEI.Text = String.Empty
        txtDevInfo_Modem_IP.Text = String.Empty
        txtDevInfo_SIM_Status.Text = String.Empty
        txtDevInfo_SIM_ICCID.Text = String.Empty
        txtDevInfo_SIM_IMSI.Text = String.Empty
        txtDevInfo_Traffic_Tot.Text = String.Empty
        txtDevInfo_Traffic_Rx.Text = String.Empty
        txtDevInfo_Traffic_Tx.Text = String.Empty
        txtDevInfo_Modem_FW.Text = String.Empty
        txtDevInfo_Modem_FW.BackColor = Color.LemonChiffon
    End Sub

End Class
