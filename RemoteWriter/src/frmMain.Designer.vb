Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TC1 = New System.Windows.Forms.TabControl()
        Me.TPage_FW_Update = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Pic_Led_Reconnect = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_MicroUpdate = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_FirmwareWrite = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_Transfer = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_EraseFlash = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_Connect = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_ReadFile = New System.Windows.Forms.PictureBox()
        Me.lblWaitTime = New System.Windows.Forms.Label()
        Me.Panel_FW_Updated = New System.Windows.Forms.Panel()
        Me.lbl_FWUpdated_extended = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbl_FWUpdated_FWCode = New System.Windows.Forms.Label()
        Me.lbl_FWUpdated_NewVer = New System.Windows.Forms.Label()
        Me.lbl_FWUpdated_PrevVer = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PanelDevConnected = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.txtDevConn_ID = New System.Windows.Forms.TextBox()
        Me.txtDevConn_Type = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDevConn_BoardCode = New System.Windows.Forms.TextBox()
        Me.btTry1 = New System.Windows.Forms.Button()
        Me.Panel_FWUpd_InsertNewIp = New System.Windows.Forms.Panel()
        Me.btFWUpd_NewIPOK = New System.Windows.Forms.Button()
        Me.txtFWUpd_NewIP = New System.Windows.Forms.TextBox()
        Me.lblFWUpd_NewIP = New System.Windows.Forms.Label()
        Me.ProgressBar_WaitUpdate = New System.Windows.Forms.ProgressBar()
        Me.btFWUpdate_SelectFile = New System.Windows.Forms.Button()
        Me.chkAutoFirmwareWrite = New System.Windows.Forms.CheckBox()
        Me.txtFWUpd_FileName = New System.Windows.Forms.TextBox()
        Me.chkSendFromFirst = New System.Windows.Forms.CheckBox()
        Me.btFirmwareChange = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btExit = New System.Windows.Forms.Button()
        Me.LblFirmwareUpdate = New System.Windows.Forms.Label()
        Me.lblElapsedTime = New System.Windows.Forms.Label()
        Me.lblDescElapsedTime = New System.Windows.Forms.Label()
        Me.chkSimulateFlashErase = New System.Windows.Forms.CheckBox()
        Me.ProgressBar_FlashErase = New System.Windows.Forms.ProgressBar()
        Me.lblCheckFlashErase = New System.Windows.Forms.Label()
        Me.lblTransferCnt = New System.Windows.Forms.Label()
        Me.btReset = New System.Windows.Forms.Button()
        Me.btStop = New System.Windows.Forms.Button()
        Me.lblStatusReconnect = New System.Windows.Forms.Label()
        Me.lblStateWait1 = New System.Windows.Forms.Label()
        Me.lblTransfer = New System.Windows.Forms.Label()
        Me.lblCheckConnect = New System.Windows.Forms.Label()
        Me.lblCheckReadFile = New System.Windows.Forms.Label()
        Me.ProgressBarTransfer = New System.Windows.Forms.ProgressBar()
        Me.btStart = New System.Windows.Forms.Button()
        Me.TPage_FW_Verify = New System.Windows.Forms.TabPage()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Pic_Led_Verify_ReadAndVerify = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_Verify_Connect = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_Verify_ReadFile = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_FW_Compatib_2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_FW_Compatib_1 = New System.Windows.Forms.TextBox()
        Me.bt_Verify_FW_Compatibility = New System.Windows.Forms.Button()
        Me.Panel_Verify_Result = New System.Windows.Forms.Panel()
        Me.lblVerify_Packet_ErrCntDes = New System.Windows.Forms.Label()
        Me.lblVerify_Packet_OKCntDes = New System.Windows.Forms.Label()
        Me.lblVerifyPacket_Err_Cnt = New System.Windows.Forms.Label()
        Me.lblVerifyPacket_OK_Cnt = New System.Windows.Forms.Label()
        Me.GBox_VerifyOptions = New System.Windows.Forms.GroupBox()
        Me.txtVerify_StartFrom = New System.Windows.Forms.TextBox()
        Me.lblVerify_StartFrom = New System.Windows.Forms.Label()
        Me.chkVerifyContinueOnErrors = New System.Windows.Forms.CheckBox()
        Me.lblVerify_PacketCntDes = New System.Windows.Forms.Label()
        Me.lblVerify_ElapsedTimeVal = New System.Windows.Forms.Label()
        Me.lblVerify_ElapsedTimeDes = New System.Windows.Forms.Label()
        Me.btStopVerify = New System.Windows.Forms.Button()
        Me.lblVerifyPacketCnt = New System.Windows.Forms.Label()
        Me.ProgressBar_Verify = New System.Windows.Forms.ProgressBar()
        Me.lblVerify_ReadVerify = New System.Windows.Forms.Label()
        Me.btVerify = New System.Windows.Forms.Button()
        Me.lblVerify_Connect = New System.Windows.Forms.Label()
        Me.lblVerify_ReadFile = New System.Windows.Forms.Label()
        Me.lblFlashVerify = New System.Windows.Forms.Label()
        Me.TPage_Communication = New System.Windows.Forms.TabPage()
        Me.Panel_TryChr = New System.Windows.Forms.Panel()
        Me.txtTryChr1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtTryChr_Num = New System.Windows.Forms.TextBox()
        Me.txtTryConvertToChar = New System.Windows.Forms.TextBox()
        Me.btTryChr = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTryChrW = New System.Windows.Forms.TextBox()
        Me.btSaveInterfaceSettings = New System.Windows.Forms.Button()
        Me.Panel_Interface = New System.Windows.Forms.Panel()
        Me.lblInterfaceSelection = New System.Windows.Forms.Label()
        Me.TabControlInterface = New System.Windows.Forms.TabControl()
        Me.TP_SerialPort = New System.Windows.Forms.TabPage()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Panel_Serial_Baud = New System.Windows.Forms.Panel()
        Me.lblSerialPort_Handshake = New System.Windows.Forms.Label()
        Me.cboHandshake = New System.Windows.Forms.ComboBox()
        Me.cboStopBit = New System.Windows.Forms.ComboBox()
        Me.lblSerialPort_StopBit = New System.Windows.Forms.Label()
        Me.cboNBit = New System.Windows.Forms.ComboBox()
        Me.lblSerialPort_NBit = New System.Windows.Forms.Label()
        Me.cboParity = New System.Windows.Forms.ComboBox()
        Me.lblSerialPort_Parity = New System.Windows.Forms.Label()
        Me.cboBaud = New System.Windows.Forms.ComboBox()
        Me.lblSerialPort_Baud = New System.Windows.Forms.Label()
        Me.ChkUSB = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbl_RS232_RS485 = New System.Windows.Forms.Label()
        Me.lblSerialPort_COM = New System.Windows.Forms.Label()
        Me.cboCOMPorts = New System.Windows.Forms.ComboBox()
        Me.TP_Ethernet = New System.Windows.Forms.TabPage()
        Me.txt_IPAddress = New System.Windows.Forms.TextBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lblTcpPort = New System.Windows.Forms.Label()
        Me.lblIpAddress = New System.Windows.Forms.Label()
        Me.txt_TcpPort = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LblMBAddr = New System.Windows.Forms.Label()
        Me.txtMBAddr = New System.Windows.Forms.TextBox()
        Me.TPage_ProgramFile = New System.Windows.Forms.TabPage()
        Me.PanelReadFile = New System.Windows.Forms.Panel()
        Me.Panel_DB_Read = New System.Windows.Forms.Panel()
        Me.lblDB_SN = New System.Windows.Forms.Label()
        Me.txtDB_SN = New System.Windows.Forms.TextBox()
        Me.lblDB_IP = New System.Windows.Forms.Label()
        Me.lblDB_ID = New System.Windows.Forms.Label()
        Me.txtDB_ID = New System.Windows.Forms.TextBox()
        Me.btDB_ReadIP = New System.Windows.Forms.Button()
        Me.txtDB_IPAddr = New System.Windows.Forms.TextBox()
        Me.btSelectFile = New System.Windows.Forms.Button()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btReadMOT = New System.Windows.Forms.Button()
        Me.TPage_DeviceInfo = New System.Windows.Forms.TabPage()
        Me.GBox_Dance = New System.Windows.Forms.GroupBox()
        Me.txt_GDance_MAC_Addr = New System.Windows.Forms.TextBox()
        Me.lbl_GDance_Mac = New System.Windows.Forms.Label()
        Me.txt_GDance_IP_Addr = New System.Windows.Forms.TextBox()
        Me.lbl_GDance_IPAddr = New System.Windows.Forms.Label()
        Me.TCDevInfo = New System.Windows.Forms.TabControl()
        Me.TPage_Modem_SIM_Info = New System.Windows.Forms.TabPage()
        Me.GBox_Modem_Traffic = New System.Windows.Forms.GroupBox()
        Me.lblDevInfo_Traffic_TxByte = New System.Windows.Forms.Label()
        Me.lblDevInfo_Traffic_RxByte = New System.Windows.Forms.Label()
        Me.lblDevInfo_Traffic_TotByte = New System.Windows.Forms.Label()
        Me.lblDevInfo_Traffic_Tot = New System.Windows.Forms.Label()
        Me.txtDevInfo_Traffic_Tot = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_Traffic_Tx = New System.Windows.Forms.Label()
        Me.txtDevInfo_Traffic_Tx = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_Traffic_Rx = New System.Windows.Forms.Label()
        Me.txtDevInfo_Traffic_Rx = New System.Windows.Forms.TextBox()
        Me.GBox_SIM_Info = New System.Windows.Forms.GroupBox()
        Me.lblDevInfo_SIM_Status = New System.Windows.Forms.Label()
        Me.txtDevInfo_SIM_Status = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_SIM_IMSI = New System.Windows.Forms.Label()
        Me.txtDevInfo_SIM_IMSI = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_SIM_ICCID = New System.Windows.Forms.Label()
        Me.txtDevInfo_SIM_ICCID = New System.Windows.Forms.TextBox()
        Me.GBox_ModemInfo = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtDevInfo_Modem_FW = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_Modem_IP = New System.Windows.Forms.Label()
        Me.txtDevInfo_Modem_IP = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_IMEI = New System.Windows.Forms.Label()
        Me.txtDevInfo_Modem_IMEI = New System.Windows.Forms.TextBox()
        Me.bt_DevInfo_ReqModemSIM = New System.Windows.Forms.Button()
        Me.TPage_TankInfo = New System.Windows.Forms.TabPage()
        Me.lblDevInfo_Tank_Status = New System.Windows.Forms.Label()
        Me.bt_DevInfo_ReqTank = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblDevInfo_DebugAIPercUM = New System.Windows.Forms.Label()
        Me.lblDevInfo_DebugAIPerc = New System.Windows.Forms.Label()
        Me.txtDevInfo_Tank_AIPerc = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_DebugAImVUM = New System.Windows.Forms.Label()
        Me.lblDevInfo_DebugAImV = New System.Windows.Forms.Label()
        Me.txtDevInfo_Tank_AImV = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_DebugTankInfo = New System.Windows.Forms.Label()
        Me.lblDevInfo_DebugConvPtsUM = New System.Windows.Forms.Label()
        Me.lblDevInfo_DebugConvPts = New System.Windows.Forms.Label()
        Me.txtDevInfo_Tank_ConvPts = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_TankPresence = New System.Windows.Forms.Label()
        Me.Panel_DevInfo_Tank = New System.Windows.Forms.Panel()
        Me.lblDevInfo_Reserve_UM_Lit = New System.Windows.Forms.Label()
        Me.lblDevInfo_Level_UM_Lit = New System.Windows.Forms.Label()
        Me.lblDevInfo_Capacity_UM_Lit = New System.Windows.Forms.Label()
        Me.lblDevInfo_Level_UM_Perc = New System.Windows.Forms.Label()
        Me.txtDevInfo_Tank_LevPerc = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_TankResLit = New System.Windows.Forms.Label()
        Me.txtDevInfo_Tank_ResLit = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_TankCap = New System.Windows.Forms.Label()
        Me.txtDevInfo_Tank_CapLit = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_Level = New System.Windows.Forms.Label()
        Me.txtDevInfo_Tank_LevLit = New System.Windows.Forms.TextBox()
        Me.TPage_SendBoardCmd = New System.Windows.Forms.TabPage()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.bt_DevInfo_SendBoardCmd = New System.Windows.Forms.Button()
        Me.txtDevInfo_CmdBoardToSend = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_SendBoardCmdDes = New System.Windows.Forms.Label()
        Me.TPage_GPS_Info = New System.Windows.Forms.TabPage()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.lblDevInfo_GPS_FW_Rev = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_FW_Rev = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_UTC_Time = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_UTC_Time = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_UTC_Date = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_UTC_Date = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_HDOP = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_HDOP = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_Altitude = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_Altitude = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_NumSat = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_NumSat = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_Latitude = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_Latitude = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_Longitude = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_Longitude = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GPS_Status = New System.Windows.Forms.Label()
        Me.txtDevInfo_GPS_Status = New System.Windows.Forms.TextBox()
        Me.bt_DevInfo_ReqGPS = New System.Windows.Forms.Button()
        Me.TP_AuxData = New System.Windows.Forms.TabPage()
        Me.Panel_DevInfo_AuxData3 = New System.Windows.Forms.Panel()
        Me.Pic_Led_Aux_Data_Valid_3 = New System.Windows.Forms.PictureBox()
        Me.lblDevInfo_AuxData3_Valid = New System.Windows.Forms.Label()
        Me.lblDevInfo_AuxData3 = New System.Windows.Forms.Label()
        Me.lblDevInfo_AuxData3_Val = New System.Windows.Forms.Label()
        Me.txtDevInfo_AuxData3_Val = New System.Windows.Forms.TextBox()
        Me.Panel_DevInfo_AuxData2 = New System.Windows.Forms.Panel()
        Me.Pic_Led_Aux_Data_Valid_2 = New System.Windows.Forms.PictureBox()
        Me.lblDevInfo_AuxData2_Valid = New System.Windows.Forms.Label()
        Me.lblDevInfo_AuxData2 = New System.Windows.Forms.Label()
        Me.lblDevInfo_AuxData2_Val = New System.Windows.Forms.Label()
        Me.txtDevInfo_AuxData2_Val = New System.Windows.Forms.TextBox()
        Me.bt_DevInfo_ReqAuxData = New System.Windows.Forms.Button()
        Me.Panel_DevInfo_AuxData1 = New System.Windows.Forms.Panel()
        Me.Pic_Led_Aux_Data_Valid_1 = New System.Windows.Forms.PictureBox()
        Me.lblDevInfo_AuxData1_Valid = New System.Windows.Forms.Label()
        Me.lblDevInfo_AuxData1 = New System.Windows.Forms.Label()
        Me.lblDevInfo_AuxData1_Val = New System.Windows.Forms.Label()
        Me.txtDevInfo_AuxData1_Val = New System.Windows.Forms.TextBox()
        Me.Panel_Rewind_DevInfo = New System.Windows.Forms.Panel()
        Me.txtDevInfo_VBattBackup = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_VBattBackup = New System.Windows.Forms.Label()
        Me.txtDevInfo_VBattMain = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_VBattMain = New System.Windows.Forms.Label()
        Me.txt_Network_Mode = New System.Windows.Forms.TextBox()
        Me.lbl_Network_Mode = New System.Windows.Forms.Label()
        Me.txtDevInfo_DigitalOutputs = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_Outputs = New System.Windows.Forms.Label()
        Me.txtDevInfo_DigitalInputs = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_Inputs = New System.Windows.Forms.Label()
        Me.txtDevInfo_Switch = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_Switch = New System.Windows.Forms.Label()
        Me.txtDevInfo_HW_Ver = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_HW_Ver = New System.Windows.Forms.Label()
        Me.txtDevInfo_GSM_Level = New System.Windows.Forms.TextBox()
        Me.lblDevInfo_GSM_Level = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtBoardCode = New System.Windows.Forms.TextBox()
        Me.LblBoardType = New System.Windows.Forms.Label()
        Me.txtIdCode = New System.Windows.Forms.TextBox()
        Me.lblIdCode = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.Pic_Connection = New System.Windows.Forms.PictureBox()
        Me.lblRxCounters = New System.Windows.Forms.Label()
        Me.TPage_WebPages = New System.Windows.Forms.TabPage()
        Me.Panel_WebPage = New System.Windows.Forms.Panel()
        Me.Pic_Led_WP_Transfer = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_WP_Send = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_WP_Erase = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_WP_Connect = New System.Windows.Forms.PictureBox()
        Me.Pic_Led_WP_ReadFiles = New System.Windows.Forms.PictureBox()
        Me.lbl_WP_NumFiles = New System.Windows.Forms.Label()
        Me.ProgressBar_WebTransfer = New System.Windows.Forms.ProgressBar()
        Me.lbl_WP_Transfer = New System.Windows.Forms.Label()
        Me.GBox_ReadFlashSPI = New System.Windows.Forms.GroupBox()
        Me.lbl_FlashRead_NByte = New System.Windows.Forms.Label()
        Me.txt_FlashRead_NByte = New System.Windows.Forms.TextBox()
        Me.lbl_FlashRead_Addr = New System.Windows.Forms.Label()
        Me.txt_FlashRead_Addr = New System.Windows.Forms.TextBox()
        Me.bt_ReadWebPagesFromFlashSPI = New System.Windows.Forms.Button()
        Me.lbl_WP_Send = New System.Windows.Forms.Label()
        Me.lbl_WP_Erase = New System.Windows.Forms.Label()
        Me.lbl_WP_Connect = New System.Windows.Forms.Label()
        Me.ProgressBar_WebErase = New System.Windows.Forms.ProgressBar()
        Me.bt_SendWebPages = New System.Windows.Forms.Button()
        Me.btTryWeb1 = New System.Windows.Forms.Button()
        Me.ProgressBar_WebPageLoad = New System.Windows.Forms.ProgressBar()
        Me.ListBox_WebFiles = New System.Windows.Forms.ListBox()
        Me.lbl_WebPage_Dir = New System.Windows.Forms.Label()
        Me.btWebPage_SelectDir = New System.Windows.Forms.Button()
        Me.txt_WebPage_Dir = New System.Windows.Forms.TextBox()
        Me.bt_ReadWebPages = New System.Windows.Forms.Button()
        Me.TPage_ReadDevID = New System.Windows.Forms.TabPage()
        Me.Panel_ReadDevID = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Pic_Led_ReadID_Status = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_ReadDevID_ID = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_ReadDevID_BoardType = New System.Windows.Forms.TextBox()
        Me.brReadDevID = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.bt_ReadDevID = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StripLblDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StripLang = New System.Windows.Forms.ToolStripDropDownButton()
        Me.Lang1_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lang2_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lang3_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lang4_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lang5_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lang6_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Lang7_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StripRxCounter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripRxLed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripUpdatesStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar_WebUpdates = New System.Windows.Forms.ToolStripProgressBar()
        Me.StripCompany = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TimerBoardInterrogation = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChekWebUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutomaticUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox_AutomaticUpdatesEnable = New System.Windows.Forms.ToolStripComboBox()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModbusInterrogationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModbusCRCCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerSerialPort = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClock = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.TC1.SuspendLayout()
        Me.TPage_FW_Update.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.Pic_Led_Reconnect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_MicroUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_FirmwareWrite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_Transfer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_EraseFlash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_Connect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_ReadFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_FW_Updated.SuspendLayout()
        Me.PanelDevConnected.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel_FWUpd_InsertNewIp.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TPage_FW_Verify.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.Pic_Led_Verify_ReadAndVerify, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_Verify_Connect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_Verify_ReadFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel_Verify_Result.SuspendLayout()
        Me.GBox_VerifyOptions.SuspendLayout()
        Me.TPage_Communication.SuspendLayout()
        Me.Panel_TryChr.SuspendLayout()
        Me.Panel_Interface.SuspendLayout()
        Me.TabControlInterface.SuspendLayout()
        Me.TP_SerialPort.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Serial_Baud.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP_Ethernet.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.TPage_ProgramFile.SuspendLayout()
        Me.PanelReadFile.SuspendLayout()
        Me.Panel_DB_Read.SuspendLayout()
        Me.TPage_DeviceInfo.SuspendLayout()
        Me.GBox_Dance.SuspendLayout()
        Me.TCDevInfo.SuspendLayout()
        Me.TPage_Modem_SIM_Info.SuspendLayout()
        Me.GBox_Modem_Traffic.SuspendLayout()
        Me.GBox_SIM_Info.SuspendLayout()
        Me.GBox_ModemInfo.SuspendLayout()
        Me.TPage_TankInfo.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel_DevInfo_Tank.SuspendLayout()
        Me.TPage_SendBoardCmd.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.TPage_GPS_Info.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.TP_AuxData.SuspendLayout()
        Me.Panel_DevInfo_AuxData3.SuspendLayout()
        CType(Me.Pic_Led_Aux_Data_Valid_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_DevInfo_AuxData2.SuspendLayout()
        CType(Me.Pic_Led_Aux_Data_Valid_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_DevInfo_AuxData1.SuspendLayout()
        CType(Me.Pic_Led_Aux_Data_Valid_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Rewind_DevInfo.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.Pic_Connection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TPage_WebPages.SuspendLayout()
        Me.Panel_WebPage.SuspendLayout()
        CType(Me.Pic_Led_WP_Transfer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_WP_Send, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_WP_Erase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_WP_Connect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Led_WP_ReadFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBox_ReadFlashSPI.SuspendLayout()
        Me.TPage_ReadDevID.SuspendLayout()
        Me.Panel_ReadDevID.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.Pic_Led_ReadID_Status, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.TC1)
        Me.Panel1.Location = New System.Drawing.Point(4, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(518, 543)
        Me.Panel1.TabIndex = 0
        '
        'TC1
        '
        Me.TC1.Controls.Add(Me.TPage_FW_Update)
        Me.TC1.Controls.Add(Me.TPage_FW_Verify)
        Me.TC1.Controls.Add(Me.TPage_Communication)
        Me.TC1.Controls.Add(Me.TPage_ProgramFile)
        Me.TC1.Controls.Add(Me.TPage_DeviceInfo)
        Me.TC1.Controls.Add(Me.TPage_WebPages)
        Me.TC1.Controls.Add(Me.TPage_ReadDevID)
        Me.TC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TC1.Location = New System.Drawing.Point(0, 0)
        Me.TC1.Multiline = True
        Me.TC1.Name = "TC1"
        Me.TC1.SelectedIndex = 0
        Me.TC1.Size = New System.Drawing.Size(518, 543)
        Me.TC1.TabIndex = 190
        '
        'TPage_FW_Update
        '
        Me.TPage_FW_Update.Controls.Add(Me.Panel5)
        Me.TPage_FW_Update.Location = New System.Drawing.Point(4, 44)
        Me.TPage_FW_Update.Name = "TPage_FW_Update"
        Me.TPage_FW_Update.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_FW_Update.Size = New System.Drawing.Size(510, 495)
        Me.TPage_FW_Update.TabIndex = 0
        Me.TPage_FW_Update.Text = "Firmware Update"
        Me.TPage_FW_Update.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightGray
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.Pic_Led_Reconnect)
        Me.Panel5.Controls.Add(Me.Pic_Led_MicroUpdate)
        Me.Panel5.Controls.Add(Me.Pic_Led_FirmwareWrite)
        Me.Panel5.Controls.Add(Me.Pic_Led_Transfer)
        Me.Panel5.Controls.Add(Me.Pic_Led_EraseFlash)
        Me.Panel5.Controls.Add(Me.Pic_Led_Connect)
        Me.Panel5.Controls.Add(Me.Pic_Led_ReadFile)
        Me.Panel5.Controls.Add(Me.lblWaitTime)
        Me.Panel5.Controls.Add(Me.Panel_FW_Updated)
        Me.Panel5.Controls.Add(Me.PanelDevConnected)
        Me.Panel5.Controls.Add(Me.btTry1)
        Me.Panel5.Controls.Add(Me.Panel_FWUpd_InsertNewIp)
        Me.Panel5.Controls.Add(Me.ProgressBar_WaitUpdate)
        Me.Panel5.Controls.Add(Me.btFWUpdate_SelectFile)
        Me.Panel5.Controls.Add(Me.chkAutoFirmwareWrite)
        Me.Panel5.Controls.Add(Me.txtFWUpd_FileName)
        Me.Panel5.Controls.Add(Me.chkSendFromFirst)
        Me.Panel5.Controls.Add(Me.btFirmwareChange)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Controls.Add(Me.btExit)
        Me.Panel5.Controls.Add(Me.LblFirmwareUpdate)
        Me.Panel5.Controls.Add(Me.lblElapsedTime)
        Me.Panel5.Controls.Add(Me.lblDescElapsedTime)
        Me.Panel5.Controls.Add(Me.chkSimulateFlashErase)
        Me.Panel5.Controls.Add(Me.ProgressBar_FlashErase)
        Me.Panel5.Controls.Add(Me.lblCheckFlashErase)
        Me.Panel5.Controls.Add(Me.lblTransferCnt)
        Me.Panel5.Controls.Add(Me.btReset)
        Me.Panel5.Controls.Add(Me.btStop)
        Me.Panel5.Controls.Add(Me.lblStatusReconnect)
        Me.Panel5.Controls.Add(Me.lblStateWait1)
        Me.Panel5.Controls.Add(Me.lblTransfer)
        Me.Panel5.Controls.Add(Me.lblCheckConnect)
        Me.Panel5.Controls.Add(Me.lblCheckReadFile)
        Me.Panel5.Controls.Add(Me.ProgressBarTransfer)
        Me.Panel5.Controls.Add(Me.btStart)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(504, 489)
        Me.Panel5.TabIndex = 188
        '
        'Pic_Led_Reconnect
        '
        Me.Pic_Led_Reconnect.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Reconnect.Location = New System.Drawing.Point(12, 322)
        Me.Pic_Led_Reconnect.Name = "Pic_Led_Reconnect"
        Me.Pic_Led_Reconnect.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_Reconnect.TabIndex = 207
        Me.Pic_Led_Reconnect.TabStop = False
        '
        'Pic_Led_MicroUpdate
        '
        Me.Pic_Led_MicroUpdate.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_MicroUpdate.Location = New System.Drawing.Point(12, 282)
        Me.Pic_Led_MicroUpdate.Name = "Pic_Led_MicroUpdate"
        Me.Pic_Led_MicroUpdate.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_MicroUpdate.TabIndex = 206
        Me.Pic_Led_MicroUpdate.TabStop = False
        '
        'Pic_Led_FirmwareWrite
        '
        Me.Pic_Led_FirmwareWrite.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_FirmwareWrite.Location = New System.Drawing.Point(12, 244)
        Me.Pic_Led_FirmwareWrite.Name = "Pic_Led_FirmwareWrite"
        Me.Pic_Led_FirmwareWrite.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_FirmwareWrite.TabIndex = 203
        Me.Pic_Led_FirmwareWrite.TabStop = False
        '
        'Pic_Led_Transfer
        '
        Me.Pic_Led_Transfer.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Transfer.Location = New System.Drawing.Point(12, 184)
        Me.Pic_Led_Transfer.Name = "Pic_Led_Transfer"
        Me.Pic_Led_Transfer.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_Transfer.TabIndex = 205
        Me.Pic_Led_Transfer.TabStop = False
        '
        'Pic_Led_EraseFlash
        '
        Me.Pic_Led_EraseFlash.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_EraseFlash.Location = New System.Drawing.Point(12, 151)
        Me.Pic_Led_EraseFlash.Name = "Pic_Led_EraseFlash"
        Me.Pic_Led_EraseFlash.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_EraseFlash.TabIndex = 204
        Me.Pic_Led_EraseFlash.TabStop = False
        '
        'Pic_Led_Connect
        '
        Me.Pic_Led_Connect.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Connect.Location = New System.Drawing.Point(12, 90)
        Me.Pic_Led_Connect.Name = "Pic_Led_Connect"
        Me.Pic_Led_Connect.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_Connect.TabIndex = 203
        Me.Pic_Led_Connect.TabStop = False
        '
        'Pic_Led_ReadFile
        '
        Me.Pic_Led_ReadFile.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_ReadFile.Location = New System.Drawing.Point(12, 44)
        Me.Pic_Led_ReadFile.Name = "Pic_Led_ReadFile"
        Me.Pic_Led_ReadFile.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_ReadFile.TabIndex = 202
        Me.Pic_Led_ReadFile.TabStop = False
        '
        'lblWaitTime
        '
        Me.lblWaitTime.AutoSize = True
        Me.lblWaitTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWaitTime.Location = New System.Drawing.Point(292, 282)
        Me.lblWaitTime.Name = "lblWaitTime"
        Me.lblWaitTime.Size = New System.Drawing.Size(41, 15)
        Me.lblWaitTime.TabIndex = 201
        Me.lblWaitTime.Text = "xx sec"
        Me.lblWaitTime.Visible = False
        '
        'Panel_FW_Updated
        '
        Me.Panel_FW_Updated.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel_FW_Updated.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_FW_Updated.Controls.Add(Me.lbl_FWUpdated_extended)
        Me.Panel_FW_Updated.Controls.Add(Me.Label11)
        Me.Panel_FW_Updated.Controls.Add(Me.lbl_FWUpdated_FWCode)
        Me.Panel_FW_Updated.Controls.Add(Me.lbl_FWUpdated_NewVer)
        Me.Panel_FW_Updated.Controls.Add(Me.lbl_FWUpdated_PrevVer)
        Me.Panel_FW_Updated.Controls.Add(Me.Label9)
        Me.Panel_FW_Updated.Controls.Add(Me.Label8)
        Me.Panel_FW_Updated.Controls.Add(Me.Label7)
        Me.Panel_FW_Updated.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Panel_FW_Updated.Location = New System.Drawing.Point(346, 347)
        Me.Panel_FW_Updated.Name = "Panel_FW_Updated"
        Me.Panel_FW_Updated.Size = New System.Drawing.Size(149, 90)
        Me.Panel_FW_Updated.TabIndex = 200
        Me.Panel_FW_Updated.Visible = False
        '
        'lbl_FWUpdated_extended
        '
        Me.lbl_FWUpdated_extended.AutoSize = True
        Me.lbl_FWUpdated_extended.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FWUpdated_extended.Location = New System.Drawing.Point(8, 29)
        Me.lbl_FWUpdated_extended.Name = "lbl_FWUpdated_extended"
        Me.lbl_FWUpdated_extended.Size = New System.Drawing.Size(67, 13)
        Me.lbl_FWUpdated_extended.TabIndex = 7
        Me.lbl_FWUpdated_extended.Text = "(extended)"
        Me.lbl_FWUpdated_extended.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 15)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "FW Code"
        '
        'lbl_FWUpdated_FWCode
        '
        Me.lbl_FWUpdated_FWCode.AutoSize = True
        Me.lbl_FWUpdated_FWCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.lbl_FWUpdated_FWCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FWUpdated_FWCode.ForeColor = System.Drawing.Color.Blue
        Me.lbl_FWUpdated_FWCode.Location = New System.Drawing.Point(81, 17)
        Me.lbl_FWUpdated_FWCode.Name = "lbl_FWUpdated_FWCode"
        Me.lbl_FWUpdated_FWCode.Size = New System.Drawing.Size(45, 20)
        Me.lbl_FWUpdated_FWCode.TabIndex = 5
        Me.lbl_FWUpdated_FWCode.Text = "XXX"
        '
        'lbl_FWUpdated_NewVer
        '
        Me.lbl_FWUpdated_NewVer.AutoSize = True
        Me.lbl_FWUpdated_NewVer.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.lbl_FWUpdated_NewVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FWUpdated_NewVer.ForeColor = System.Drawing.Color.Blue
        Me.lbl_FWUpdated_NewVer.Location = New System.Drawing.Point(80, 66)
        Me.lbl_FWUpdated_NewVer.Name = "lbl_FWUpdated_NewVer"
        Me.lbl_FWUpdated_NewVer.Size = New System.Drawing.Size(44, 20)
        Me.lbl_FWUpdated_NewVer.TabIndex = 4
        Me.lbl_FWUpdated_NewVer.Text = "1.00"
        '
        'lbl_FWUpdated_PrevVer
        '
        Me.lbl_FWUpdated_PrevVer.AutoSize = True
        Me.lbl_FWUpdated_PrevVer.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.lbl_FWUpdated_PrevVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FWUpdated_PrevVer.ForeColor = System.Drawing.Color.Blue
        Me.lbl_FWUpdated_PrevVer.Location = New System.Drawing.Point(80, 43)
        Me.lbl_FWUpdated_PrevVer.Name = "lbl_FWUpdated_PrevVer"
        Me.lbl_FWUpdated_PrevVer.Size = New System.Drawing.Size(44, 20)
        Me.lbl_FWUpdated_PrevVer.TabIndex = 3
        Me.lbl_FWUpdated_PrevVer.Text = "1.00"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(13, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 15)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "New Ver."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(13, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 15)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Prev. Ver."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Firmware Updated"
        '
        'PanelDevConnected
        '
        Me.PanelDevConnected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDevConnected.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelDevConnected.Controls.Add(Me.SplitContainer1)
        Me.PanelDevConnected.Location = New System.Drawing.Point(119, 67)
        Me.PanelDevConnected.Name = "PanelDevConnected"
        Me.PanelDevConnected.Size = New System.Drawing.Size(377, 77)
        Me.PanelDevConnected.TabIndex = 199
        Me.PanelDevConnected.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDevConn_ID)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDevConn_Type)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtDevConn_BoardCode)
        Me.SplitContainer1.Size = New System.Drawing.Size(373, 73)
        Me.SplitContainer1.SplitterDistance = 190
        Me.SplitContainer1.TabIndex = 203
        '
        'txtDevConn_ID
        '
        Me.txtDevConn_ID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevConn_ID.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevConn_ID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevConn_ID.Location = New System.Drawing.Point(33, 4)
        Me.txtDevConn_ID.Name = "txtDevConn_ID"
        Me.txtDevConn_ID.Size = New System.Drawing.Size(154, 22)
        Me.txtDevConn_ID.TabIndex = 199
        '
        'txtDevConn_Type
        '
        Me.txtDevConn_Type.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevConn_Type.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevConn_Type.Location = New System.Drawing.Point(33, 29)
        Me.txtDevConn_Type.Name = "txtDevConn_Type"
        Me.txtDevConn_Type.Size = New System.Drawing.Size(154, 22)
        Me.txtDevConn_Type.TabIndex = 201
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(2, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 13)
        Me.Label2.TabIndex = 200
        Me.Label2.Text = "ID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(1, 33)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 202
        Me.Label3.Text = "Type"
        '
        'txtDevConn_BoardCode
        '
        Me.txtDevConn_BoardCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevConn_BoardCode.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevConn_BoardCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevConn_BoardCode.Location = New System.Drawing.Point(3, 1)
        Me.txtDevConn_BoardCode.Multiline = True
        Me.txtDevConn_BoardCode.Name = "txtDevConn_BoardCode"
        Me.txtDevConn_BoardCode.ReadOnly = True
        Me.txtDevConn_BoardCode.Size = New System.Drawing.Size(172, 71)
        Me.txtDevConn_BoardCode.TabIndex = 198
        '
        'btTry1
        '
        Me.btTry1.Location = New System.Drawing.Point(193, 268)
        Me.btTry1.Name = "btTry1"
        Me.btTry1.Size = New System.Drawing.Size(84, 31)
        Me.btTry1.TabIndex = 197
        Me.btTry1.Text = "Prova Wait"
        Me.btTry1.UseVisualStyleBackColor = True
        Me.btTry1.Visible = False
        '
        'Panel_FWUpd_InsertNewIp
        '
        Me.Panel_FWUpd_InsertNewIp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_FWUpd_InsertNewIp.Controls.Add(Me.btFWUpd_NewIPOK)
        Me.Panel_FWUpd_InsertNewIp.Controls.Add(Me.txtFWUpd_NewIP)
        Me.Panel_FWUpd_InsertNewIp.Controls.Add(Me.lblFWUpd_NewIP)
        Me.Panel_FWUpd_InsertNewIp.Location = New System.Drawing.Point(158, 315)
        Me.Panel_FWUpd_InsertNewIp.Name = "Panel_FWUpd_InsertNewIp"
        Me.Panel_FWUpd_InsertNewIp.Size = New System.Drawing.Size(340, 26)
        Me.Panel_FWUpd_InsertNewIp.TabIndex = 196
        Me.Panel_FWUpd_InsertNewIp.Visible = False
        '
        'btFWUpd_NewIPOK
        '
        Me.btFWUpd_NewIPOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btFWUpd_NewIPOK.Location = New System.Drawing.Point(307, 2)
        Me.btFWUpd_NewIPOK.Name = "btFWUpd_NewIPOK"
        Me.btFWUpd_NewIPOK.Size = New System.Drawing.Size(32, 23)
        Me.btFWUpd_NewIPOK.TabIndex = 193
        Me.btFWUpd_NewIPOK.Text = "Ok"
        Me.btFWUpd_NewIPOK.UseVisualStyleBackColor = True
        '
        'txtFWUpd_NewIP
        '
        Me.txtFWUpd_NewIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFWUpd_NewIP.BackColor = System.Drawing.Color.Khaki
        Me.txtFWUpd_NewIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFWUpd_NewIP.Location = New System.Drawing.Point(105, 3)
        Me.txtFWUpd_NewIP.Name = "txtFWUpd_NewIP"
        Me.txtFWUpd_NewIP.Size = New System.Drawing.Size(199, 21)
        Me.txtFWUpd_NewIP.TabIndex = 190
        Me.txtFWUpd_NewIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFWUpd_NewIP
        '
        Me.lblFWUpd_NewIP.AutoSize = True
        Me.lblFWUpd_NewIP.Location = New System.Drawing.Point(7, 6)
        Me.lblFWUpd_NewIP.Name = "lblFWUpd_NewIP"
        Me.lblFWUpd_NewIP.Size = New System.Drawing.Size(90, 15)
        Me.lblFWUpd_NewIP.TabIndex = 192
        Me.lblFWUpd_NewIP.Text = "Insert new IP"
        '
        'ProgressBar_WaitUpdate
        '
        Me.ProgressBar_WaitUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar_WaitUpdate.Location = New System.Drawing.Point(343, 283)
        Me.ProgressBar_WaitUpdate.Name = "ProgressBar_WaitUpdate"
        Me.ProgressBar_WaitUpdate.Size = New System.Drawing.Size(154, 16)
        Me.ProgressBar_WaitUpdate.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar_WaitUpdate.TabIndex = 194
        '
        'btFWUpdate_SelectFile
        '
        Me.btFWUpdate_SelectFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btFWUpdate_SelectFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFWUpdate_SelectFile.Location = New System.Drawing.Point(468, 39)
        Me.btFWUpdate_SelectFile.Name = "btFWUpdate_SelectFile"
        Me.btFWUpdate_SelectFile.Size = New System.Drawing.Size(28, 23)
        Me.btFWUpdate_SelectFile.TabIndex = 192
        Me.btFWUpdate_SelectFile.Text = "..."
        Me.btFWUpdate_SelectFile.UseVisualStyleBackColor = True
        '
        'chkAutoFirmwareWrite
        '
        Me.chkAutoFirmwareWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoFirmwareWrite.Checked = True
        Me.chkAutoFirmwareWrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoFirmwareWrite.Location = New System.Drawing.Point(355, 240)
        Me.chkAutoFirmwareWrite.Name = "chkAutoFirmwareWrite"
        Me.chkAutoFirmwareWrite.Size = New System.Drawing.Size(60, 35)
        Me.chkAutoFirmwareWrite.TabIndex = 191
        Me.chkAutoFirmwareWrite.Text = "Auto Write"
        Me.chkAutoFirmwareWrite.UseVisualStyleBackColor = True
        '
        'txtFWUpd_FileName
        '
        Me.txtFWUpd_FileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFWUpd_FileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFWUpd_FileName.Location = New System.Drawing.Point(119, 41)
        Me.txtFWUpd_FileName.Name = "txtFWUpd_FileName"
        Me.txtFWUpd_FileName.Size = New System.Drawing.Size(344, 20)
        Me.txtFWUpd_FileName.TabIndex = 188
        '
        'chkSendFromFirst
        '
        Me.chkSendFromFirst.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSendFromFirst.AutoSize = True
        Me.chkSendFromFirst.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSendFromFirst.Location = New System.Drawing.Point(354, 175)
        Me.chkSendFromFirst.Name = "chkSendFromFirst"
        Me.chkSendFromFirst.Size = New System.Drawing.Size(140, 22)
        Me.chkSendFromFirst.TabIndex = 187
        Me.chkSendFromFirst.Text = "Send From First"
        Me.chkSendFromFirst.UseVisualStyleBackColor = True
        '
        'btFirmwareChange
        '
        Me.btFirmwareChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btFirmwareChange.Location = New System.Drawing.Point(416, 238)
        Me.btFirmwareChange.Name = "btFirmwareChange"
        Me.btFirmwareChange.Size = New System.Drawing.Size(80, 38)
        Me.btFirmwareChange.TabIndex = 186
        Me.btFirmwareChange.Text = "Firmware Write"
        Me.btFirmwareChange.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 242)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 18)
        Me.Label1.TabIndex = 185
        Me.Label1.Text = "Start Firmware OverWrite"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(344, 440)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(152, 41)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 166
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'btExit
        '
        Me.btExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.Location = New System.Drawing.Point(173, 439)
        Me.btExit.MaximumSize = New System.Drawing.Size(160, 43)
        Me.btExit.MinimumSize = New System.Drawing.Size(56, 0)
        Me.btExit.Name = "btExit"
        Me.btExit.Size = New System.Drawing.Size(65, 43)
        Me.btExit.TabIndex = 177
        Me.btExit.Text = "&Exit"
        Me.btExit.UseVisualStyleBackColor = True
        '
        'LblFirmwareUpdate
        '
        Me.LblFirmwareUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFirmwareUpdate.BackColor = System.Drawing.Color.MidnightBlue
        Me.LblFirmwareUpdate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblFirmwareUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFirmwareUpdate.ForeColor = System.Drawing.Color.LightSkyBlue
        Me.LblFirmwareUpdate.Location = New System.Drawing.Point(1, 0)
        Me.LblFirmwareUpdate.Name = "LblFirmwareUpdate"
        Me.LblFirmwareUpdate.Size = New System.Drawing.Size(496, 31)
        Me.LblFirmwareUpdate.TabIndex = 183
        Me.LblFirmwareUpdate.Text = "Firmware Update"
        Me.LblFirmwareUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblElapsedTime
        '
        Me.lblElapsedTime.AutoSize = True
        Me.lblElapsedTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElapsedTime.Location = New System.Drawing.Point(283, 379)
        Me.lblElapsedTime.Name = "lblElapsedTime"
        Me.lblElapsedTime.Size = New System.Drawing.Size(15, 15)
        Me.lblElapsedTime.TabIndex = 180
        Me.lblElapsedTime.Text = "0"
        '
        'lblDescElapsedTime
        '
        Me.lblDescElapsedTime.AutoSize = True
        Me.lblDescElapsedTime.Location = New System.Drawing.Point(174, 378)
        Me.lblDescElapsedTime.Name = "lblDescElapsedTime"
        Me.lblDescElapsedTime.Size = New System.Drawing.Size(103, 15)
        Me.lblDescElapsedTime.TabIndex = 179
        Me.lblDescElapsedTime.Text = "Elapsed Time :"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()

    End Sub

End Class
