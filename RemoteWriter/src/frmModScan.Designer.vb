<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModScan
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModScan))
        Me.Panel_Interface = New System.Windows.Forms.Panel()
        Me.lblInterfaceSelection = New System.Windows.Forms.Label()
        Me.TabControlInterface = New System.Windows.Forms.TabControl()
        Me.TP_SerialPort = New System.Windows.Forms.TabPage()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbl_RS232_RS485 = New System.Windows.Forms.Label()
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
        Me.lblSerialPort_COM = New System.Windows.Forms.Label()
        Me.cboCOMPorts = New System.Windows.Forms.ComboBox()
        Me.TP_Ethernet = New System.Windows.Forms.TabPage()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTcpPort = New System.Windows.Forms.Label()
        Me.txt_TcpPort = New System.Windows.Forms.TextBox()
        Me.lblIpAddress = New System.Windows.Forms.Label()
        Me.txt_IPAddress = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtMB_Len = New System.Windows.Forms.TextBox()
        Me.lblMB_Len = New System.Windows.Forms.Label()
        Me.txtMB_Reg = New System.Windows.Forms.TextBox()
        Me.lbl_MB_Reg = New System.Windows.Forms.Label()
        Me.lblMBFunc = New System.Windows.Forms.Label()
        Me.cbo_MB_Func = New System.Windows.Forms.ComboBox()
        Me.LblMBAddr = New System.Windows.Forms.Label()
        Me.txtMBAddr = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btClearCnt = New System.Windows.Forms.Button()
        Me.lblMB_NumErr = New System.Windows.Forms.Label()
        Me.txtMB_NumErr = New System.Windows.Forms.TextBox()
        Me.lblMB_NumOK = New System.Windows.Forms.Label()
        Me.txtMB_NumOK = New System.Windows.Forms.TextBox()
        Me.lblNumPolls = New System.Windows.Forms.Label()
        Me.txtMB_NumPolls = New System.Windows.Forms.TextBox()
        Me.lblModbusSelection = New System.Windows.Forms.Label()
        Me.btConnect = New System.Windows.Forms.Button()
        Me.TimerSerialPort = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StripLblDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StripEval = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StripRxCounter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripRxLed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StripCompany = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TimerBoardInterrogation = New System.Windows.Forms.Timer(Me.components)
        Me.DataGrid_MBI = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btStop = New System.Windows.Forms.Button()
        Me.btExit = New System.Windows.Forms.Button()
        Me.btTryGrid = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cboFreqInterrogation = New System.Windows.Forms.ComboBox()
        Me.lblFreqInterr = New System.Windows.Forms.Label()
        Me.txtFreqInterrUM = New System.Windows.Forms.Label()
        Me.txtMBException = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel_Interface.SuspendLayout()
        Me.TabControlInterface.SuspendLayout()
        Me.TP_SerialPort.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP_Ethernet.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.DataGrid_MBI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Interface
        '
        Me.Panel_Interface.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel_Interface.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_Interface.Controls.Add(Me.lblInterfaceSelection)
        Me.Panel_Interface.Controls.Add(Me.TabControlInterface)
        Me.Panel_Interface.Location = New System.Drawing.Point(12, 12)
        Me.Panel_Interface.Name = "Panel_Interface"
        Me.Panel_Interface.Size = New System.Drawing.Size(243, 236)
        Me.Panel_Interface.TabIndex = 141
        '
        'lblInterfaceSelection
        '
        Me.lblInterfaceSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInterfaceSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterfaceSelection.ForeColor = System.Drawing.Color.Gold
        Me.lblInterfaceSelection.Location = New System.Drawing.Point(3, 5)
        Me.lblInterfaceSelection.Name = "lblInterfaceSelection"
        Me.lblInterfaceSelection.Size = New System.Drawing.Size(232, 13)
        Me.lblInterfaceSelection.TabIndex = 141
        Me.lblInterfaceSelection.Text = "Interface selection"
        Me.lblInterfaceSelection.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControlInterface
        '
        Me.TabControlInterface.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControlInterface.Controls.Add(Me.TP_SerialPort)
        Me.TabControlInterface.Controls.Add(Me.TP_Ethernet)
        Me.TabControlInterface.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControlInterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControlInterface.ItemSize = New System.Drawing.Size(86, 23)
        Me.TabControlInterface.Location = New System.Drawing.Point(0, 28)
        Me.TabControlInterface.Name = "TabControlInterface"
        Me.TabControlInterface.Padding = New System.Drawing.Point(8, 3)
        Me.TabControlInterface.SelectedIndex = 0
        Me.TabControlInterface.Size = New System.Drawing.Size(239, 204)
        Me.TabControlInterface.TabIndex = 140
        '
        'TP_SerialPort
        '
        Me.TP_SerialPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.TP_SerialPort.Controls.Add(Me.PictureBox2)
        Me.TP_SerialPort.Controls.Add(Me.lbl_RS232_RS485)
        Me.TP_SerialPort.Controls.Add(Me.lblSerialPort_Handshake)
        Me.TP_SerialPort.Controls.Add(Me.cboHandshake)
        Me.TP_SerialPort.Controls.Add(Me.cboStopBit)
        Me.TP_SerialPort.Controls.Add(Me.lblSerialPort_StopBit)
        Me.TP_SerialPort.Controls.Add(Me.cboNBit)
        Me.TP_SerialPort.Controls.Add(Me.lblSerialPort_NBit)
        Me.TP_SerialPort.Controls.Add(Me.cboParity)
        Me.TP_SerialPort.Controls.Add(Me.lblSerialPort_Parity)
        Me.TP_SerialPort.Controls.Add(Me.cboBaud)
        Me.TP_SerialPort.Controls.Add(Me.lblSerialPort_Baud)
        Me.TP_SerialPort.Controls.Add(Me.lblSerialPort_COM)
        Me.TP_SerialPort.Controls.Add(Me.cboCOMPorts)
        Me.TP_SerialPort.Location = New System.Drawing.Point(4, 27)
        Me.TP_SerialPort.Name = "TP_SerialPort"
        Me.TP_SerialPort.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_SerialPort.Size = New System.Drawing.Size(231, 173)
        Me.TP_SerialPort.TabIndex = 0
        Me.TP_SerialPort.Text = "Serial Port"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.rs232
        Me.PictureBox2.Location = New System.Drawing.Point(5, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(62, 50)
        Me.PictureBox2.TabIndex = 18
        Me.PictureBox2.TabStop = False
        '
        'lbl_RS232_RS485
        '
        Me.lbl_RS232_RS485.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_RS232_RS485.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_RS232_RS485.ForeColor = System.Drawing.Color.SteelBlue
        Me.lbl_RS232_RS485.Location = New System.Drawing.Point(2, 55)
        Me.lbl_RS232_RS485.Name = "lbl_RS232_RS485"
        Me.lbl_RS232_RS485.Size = New System.Drawing.Size(60, 39)
        Me.lbl_RS232_RS485.TabIndex = 17
        Me.lbl_RS232_RS485.Text = "RS 232 RS 485"
        Me.lbl_RS232_RS485.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSerialPort_Handshake
        '
        Me.lblSerialPort_Handshake.AutoSize = True
        Me.lblSerialPort_Handshake.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_Handshake.Location = New System.Drawing.Point(70, 147)
        Me.lblSerialPort_Handshake.Name = "lblSerialPort_Handshake"
        Me.lblSerialPort_Handshake.Size = New System.Drawing.Size(71, 13)
        Me.lblSerialPort_Handshake.TabIndex = 16
        Me.lblSerialPort_Handshake.Text = "Handshake"
        '
        'cboHandshake
        '
        Me.cboHandshake.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHandshake.FormattingEnabled = True
        Me.cboHandshake.Items.AddRange(New Object() {"None", "Hardware (RTS)", "Xon/Xoff", "Xon/Xoff + Hardware (RTS)"})
        Me.cboHandshake.Location = New System.Drawing.Point(145, 142)
        Me.cboHandshake.Name = "cboHandshake"
        Me.cboHandshake.Size = New System.Drawing.Size(79, 23)
        Me.cboHandshake.TabIndex = 15
        Me.cboHandshake.Text = "None"
        '
        'cboStopBit
        '
        Me.cboStopBit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStopBit.FormattingEnabled = True
        Me.cboStopBit.Items.AddRange(New Object() {"None", "1", "1.5", "2"})
        Me.cboStopBit.Location = New System.Drawing.Point(145, 115)
        Me.cboStopBit.Name = "cboStopBit"
        Me.cboStopBit.Size = New System.Drawing.Size(79, 23)
        Me.cboStopBit.TabIndex = 14
        Me.cboStopBit.Text = "1"
        '
        'lblSerialPort_StopBit
        '
        Me.lblSerialPort_StopBit.AutoSize = True
        Me.lblSerialPort_StopBit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_StopBit.Location = New System.Drawing.Point(70, 120)
        Me.lblSerialPort_StopBit.Name = "lblSerialPort_StopBit"
        Me.lblSerialPort_StopBit.Size = New System.Drawing.Size(52, 13)
        Me.lblSerialPort_StopBit.TabIndex = 13
        Me.lblSerialPort_StopBit.Text = "Stop Bit"
        '
        'cboNBit
        '
        Me.cboNBit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNBit.FormattingEnabled = True
        Me.cboNBit.Items.AddRange(New Object() {"8", "7", "6", "5"})
        Me.cboNBit.Location = New System.Drawing.Point(145, 88)
        Me.cboNBit.Name = "cboNBit"
        Me.cboNBit.Size = New System.Drawing.Size(80, 23)
        Me.cboNBit.TabIndex = 12
        Me.cboNBit.Text = "8"
        '
        'lblSerialPort_NBit
        '
        Me.lblSerialPort_NBit.AutoSize = True
        Me.lblSerialPort_NBit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_NBit.Location = New System.Drawing.Point(71, 94)
        Me.lblSerialPort_NBit.Name = "lblSerialPort_NBit"
        Me.lblSerialPort_NBit.Size = New System.Drawing.Size(35, 13)
        Me.lblSerialPort_NBit.TabIndex = 11
        Me.lblSerialPort_NBit.Text = "N.Bit"
        '
        'cboParity
        '
        Me.cboParity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParity.FormattingEnabled = True
        Me.cboParity.Items.AddRange(New Object() {"None", "Even", "Odd", "Mark", "Space"})
        Me.cboParity.Location = New System.Drawing.Point(145, 61)
        Me.cboParity.Name = "cboParity"
        Me.cboParity.Size = New System.Drawing.Size(80, 23)
        Me.cboParity.TabIndex = 10
        Me.cboParity.Text = "None"
        '
        'lblSerialPort_Parity
        '
        Me.lblSerialPort_Parity.AutoSize = True
        Me.lblSerialPort_Parity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_Parity.Location = New System.Drawing.Point(71, 67)
        Me.lblSerialPort_Parity.Name = "lblSerialPort_Parity"
        Me.lblSerialPort_Parity.Size = New System.Drawing.Size(39, 13)
        Me.lblSerialPort_Parity.TabIndex = 9
        Me.lblSerialPort_Parity.Text = "Parity"
        '
        'cboBaud
        '
        Me.cboBaud.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBaud.FormattingEnabled = True
        Me.cboBaud.Items.AddRange(New Object() {"110", "300", "600", "1200", "2400", "4800", "9600", "14400", "19200", "38400", "56000", "57600", "115200", "128000", "256000"})
        Me.cboBaud.Location = New System.Drawing.Point(145, 34)
        Me.cboBaud.Name = "cboBaud"
        Me.cboBaud.Size = New System.Drawing.Size(80, 23)
        Me.cboBaud.TabIndex = 8
        Me.cboBaud.Text = "9600"
        '
        'lblSerialPort_Baud
        '
        Me.lblSerialPort_Baud.AutoSize = True
        Me.lblSerialPort_Baud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_Baud.Location = New System.Drawing.Point(71, 39)
        Me.lblSerialPort_Baud.Name = "lblSerialPort_Baud"
        Me.lblSerialPort_Baud.Size = New System.Drawing.Size(36, 13)
        Me.lblSerialPort_Baud.TabIndex = 7
        Me.lblSerialPort_Baud.Text = "Baud"
        '
        'lblSerialPort_COM
        '
        Me.lblSerialPort_COM.AutoSize = True
        Me.lblSerialPort_COM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_COM.Location = New System.Drawing.Point(71, 12)
        Me.lblSerialPort_COM.Name = "lblSerialPort_COM"
        Me.lblSerialPort_COM.Size = New System.Drawing.Size(66, 13)
        Me.lblSerialPort_COM.TabIndex = 6
        Me.lblSerialPort_COM.Text = "Serial Port"
        '
        'cboCOMPorts
        '
        Me.cboCOMPorts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCOMPorts.FormattingEnabled = True
        Me.cboCOMPorts.Location = New System.Drawing.Point(145, 7)
        Me.cboCOMPorts.Name = "cboCOMPorts"
        Me.cboCOMPorts.Size = New System.Drawing.Size(81, 23)
        Me.cboCOMPorts.TabIndex = 5
        Me.cboCOMPorts.Text = "COM1"
        '
        'TP_Ethernet
        '
        Me.TP_Ethernet.BackColor = System.Drawing.Color.LavenderBlush
        Me.TP_Ethernet.Controls.Add(Me.PictureBox1)
        Me.TP_Ethernet.Controls.Add(Me.lblTcpPort)
        Me.TP_Ethernet.Controls.Add(Me.txt_TcpPort)
        Me.TP_Ethernet.Controls.Add(Me.lblIpAddress)
        Me.TP_Ethernet.Controls.Add(Me.txt_IPAddress)
        Me.TP_Ethernet.Location = New System.Drawing.Point(4, 27)
        Me.TP_Ethernet.Name = "TP_Ethernet"
        Me.TP_Ethernet.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Ethernet.Size = New System.Drawing.Size(231, 173)
        Me.TP_Ethernet.TabIndex = 1
        Me.TP_Ethernet.Text = "Ethernet"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.RJ45
        Me.PictureBox1.Location = New System.Drawing.Point(6, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 47)
        Me.PictureBox1.TabIndex = 130
        Me.PictureBox1.TabStop = False
        '
        'lblTcpPort
        '
        Me.lblTcpPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTcpPort.Location = New System.Drawing.Point(6, 101)
        Me.lblTcpPort.Name = "lblTcpPort"
        Me.lblTcpPort.Size = New System.Drawing.Size(82, 18)
        Me.lblTcpPort.TabIndex = 129
        Me.lblTcpPort.Text = "Tcp Port"
        Me.lblTcpPort.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txt_TcpPort
        '
        Me.txt_TcpPort.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_TcpPort.Location = New System.Drawing.Point(175, 102)
        Me.txt_TcpPort.Name = "txt_TcpPort"
        Me.txt_TcpPort.Size = New System.Drawing.Size(49, 24)
        Me.txt_TcpPort.TabIndex = 128
        Me.txt_TcpPort.Text = "502"
        Me.txt_TcpPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIpAddress
        '
        Me.lblIpAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIpAddress.Location = New System.Drawing.Point(7, 72)
        Me.lblIpAddress.Name = "lblIpAddress"
        Me.lblIpAddress.Size = New System.Drawing.Size(61, 18)
        Me.lblIpAddress.TabIndex = 127
        Me.lblIpAddress.Text = "IP Addr."
        Me.lblIpAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_IPAddress
        '
        Me.txt_IPAddress.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IPAddress.Location = New System.Drawing.Point(72, 72)
        Me.txt_IPAddress.Name = "txt_IPAddress"
        Me.txt_IPAddress.Size = New System.Drawing.Size(152, 24)
        Me.txt_IPAddress.TabIndex = 125
        Me.txt_IPAddress.Text = "192.168.1.138"
        Me.txt_IPAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblModbusSelection)
        Me.Panel1.Location = New System.Drawing.Point(12, 251)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(243, 205)
        Me.Panel1.TabIndex = 162
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.Panel3.Controls.Add(Me.txtMB_Len)
        Me.Panel3.Controls.Add(Me.lblMB_Len)
        Me.Panel3.Controls.Add(Me.txtMB_Reg)
        Me.Panel3.Controls.Add(Me.lbl_MB_Reg)
        Me.Panel3.Controls.Add(Me.lblMBFunc)
        Me.Panel3.Controls.Add(Me.cbo_MB_Func)
        Me.Panel3.Controls.Add(Me.LblMBAddr)
        Me.Panel3.Controls.Add(Me.txtMBAddr)
        Me.Panel3.Location = New System.Drawing.Point(2, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(235, 112)
        Me.Panel3.TabIndex = 0
        '
        'txtMB_Len
        '
        Me.txtMB_Len.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMB_Len.Location = New System.Drawing.Point(69, 84)
        Me.txtMB_Len.Name = "txtMB_Len"
        Me.txtMB_Len.Size = New System.Drawing.Size(86, 22)
        Me.txtMB_Len.TabIndex = 12
        Me.txtMB_Len.Text = "10"
        Me.txtMB_Len.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblMB_Len
        '
        Me.lblMB_Len.AutoSize = True
        Me.lblMB_Len.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMB_Len.Location = New System.Drawing.Point(5, 89)
        Me.lblMB_Len.Name = "lblMB_Len"
        Me.lblMB_Len.Size = New System.Drawing.Size(46, 13)
        Me.lblMB_Len.TabIndex = 11
        Me.lblMB_Len.Text = "Length"
        Me.lblMB_Len.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMB_Reg
        '
        Me.txtMB_Reg.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMB_Reg.Location = New System.Drawing.Point(69, 58)
        Me.txtMB_Reg.Name = "txtMB_Reg"
        Me.txtMB_Reg.Size = New System.Drawing.Size(86, 22)
        Me.txtMB_Reg.TabIndex = 10
        Me.txtMB_Reg.Text = "1"
        Me.txtMB_Reg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_MB_Reg
        '
        Me.lbl_MB_Reg.AutoSize = True
        Me.lbl_MB_Reg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_MB_Reg.Location = New System.Drawing.Point(5, 63)
        Me.lbl_MB_Reg.Name = "lbl_MB_Reg"
        Me.lbl_MB_Reg.Size = New System.Drawing.Size(54, 13)
        Me.lbl_MB_Reg.TabIndex = 9
        Me.lbl_MB_Reg.Text = "Register"
        Me.lbl_MB_Reg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMBFunc
        '
        Me.lblMBFunc.AutoSize = True
        Me.lblMBFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMBFunc.Location = New System.Drawing.Point(5, 36)
        Me.lblMBFunc.Name = "lblMBFunc"
        Me.lblMBFunc.Size = New System.Drawing.Size(56, 13)
        Me.lblMBFunc.TabIndex = 7
        Me.lblMBFunc.Text = "Function"
        Me.lblMBFunc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbo_MB_Func
        '
        Me.cbo_MB_Func.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_MB_Func.FormattingEnabled = True
        Me.cbo_MB_Func.Items.AddRange(New Object() {"03: Holding Reg.", "04: Input Reg."})
        Me.cbo_MB_Func.Location = New System.Drawing.Point(68, 31)
        Me.cbo_MB_Func.Name = "cbo_MB_Func"
        Me.cbo_MB_Func.Size = New System.Drawing.Size(148, 23)
        Me.cbo_MB_Func.TabIndex = 6
        Me.cbo_MB_Func.Text = "03: Holding Reg."
        '
        'LblMBAddr
        '
        Me.LblMBAddr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMBAddr.Location = New System.Drawing.Point(6, 9)
        Me.LblMBAddr.Name = "LblMBAddr"
        Me.LblMBAddr.Size = New System.Drawing.Size(65, 14)
        Me.LblMBAddr.TabIndex = 5
        Me.LblMBAddr.Text = "MB Addr"
        Me.LblMBAddr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMBAddr
        '
        Me.txtMBAddr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMBAddr.Location = New System.Drawing.Point(68, 5)
        Me.txtMBAddr.Name = "txtMBAddr"
        Me.txtMBAddr.Size = New System.Drawing.Size(42, 22)
        Me.txtMBAddr.TabIndex = 4
        Me.txtMBAddr.Text = "1"
        Me.txtMBAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 54)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(239, 147)
        Me.Panel2.TabIndex = 142
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.RoyalBlue
        Me.Panel4.Controls.Add(Me.btClearCnt)
        Me.Panel4.Controls.Add(Me.lblMB_NumErr)
        Me.Panel4.Controls.Add(Me.txtMB_NumErr)
        Me.Panel4.Controls.Add(Me.lblMB_NumOK)
        Me.Panel4.Controls.Add(Me.txtMB_NumOK)
        Me.Panel4.Controls.Add(Me.lblNumPolls)
        Me.Panel4.Controls.Add(Me.txtMB_NumPolls)
        Me.Panel4.Location = New System.Drawing.Point(2, 81)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(235, 65)
        Me.Panel4.TabIndex = 0
        '
        'btClearCnt
        '
        Me.btClearCnt.Location = New System.Drawing.Point(176, 4)
        Me.btClearCnt.Name = "btClearCnt"
        Me.btClearCnt.Size = New System.Drawing.Size(51, 23)
        Me.btClearCnt.TabIndex = 19
        Me.btClearCnt.Text = "Clear"
        Me.btClearCnt.UseVisualStyleBackColor = True
        '
        'lblMB_NumErr
        '
        Me.lblMB_NumErr.AutoSize = True
        Me.lblMB_NumErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMB_NumErr.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.lblMB_NumErr.Location = New System.Drawing.Point(116, 36)
        Me.lblMB_NumErr.Name = "lblMB_NumErr"
        Me.lblMB_NumErr.Size = New System.Drawing.Size(23, 13)
        Me.lblMB_NumErr.TabIndex = 18
        Me.lblMB_NumErr.Text = "Err"
        '
        'txtMB_NumErr
        '
        Me.txtMB_NumErr.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMB_NumErr.Location = New System.Drawing.Point(146, 31)
        Me.txtMB_NumErr.Name = "txtMB_NumErr"
        Me.txtMB_NumErr.Size = New System.Drawing.Size(76, 22)
        Me.txtMB_NumErr.TabIndex = 17
        Me.txtMB_NumErr.Text = "0"
        Me.txtMB_NumErr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblMB_NumOK
        '
        Me.lblMB_NumOK.AutoSize = True
        Me.lblMB_NumOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMB_NumOK.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.lblMB_NumOK.Location = New System.Drawing.Point(8, 36)
        Me.lblMB_NumOK.Name = "lblMB_NumOK"
        Me.lblMB_NumOK.Size = New System.Drawing.Size(24, 13)
        Me.lblMB_NumOK.TabIndex = 16
        Me.lblMB_NumOK.Text = "OK"
        '
        'txtMB_NumOK
        '
        Me.txtMB_NumOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMB_NumOK.Location = New System.Drawing.Point(39, 31)
        Me.txtMB_NumOK.Name = "txtMB_NumOK"
        Me.txtMB_NumOK.Size = New System.Drawing.Size(66, 22)
        Me.txtMB_NumOK.TabIndex = 15
        Me.txtMB_NumOK.Text = "0"
        Me.txtMB_NumOK.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblNumPolls
        '
        Me.lblNumPolls.AutoSize = True
        Me.lblNumPolls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumPolls.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.lblNumPolls.Location = New System.Drawing.Point(6, 8)
        Me.lblNumPolls.Name = "lblNumPolls"
        Me.lblNumPolls.Size = New System.Drawing.Size(57, 13)
        Me.lblNumPolls.TabIndex = 14
        Me.lblNumPolls.Text = "Num Poll"
        '
        'txtMB_NumPolls
        '
        Me.txtMB_NumPolls.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMB_NumPolls.Location = New System.Drawing.Point(85, 3)
        Me.txtMB_NumPolls.Name = "txtMB_NumPolls"
        Me.txtMB_NumPolls.Size = New System.Drawing.Size(86, 22)
        Me.txtMB_NumPolls.TabIndex = 13
        Me.txtMB_NumPolls.Text = "0"
        Me.txtMB_NumPolls.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblModbusSelection
        '
        Me.lblModbusSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModbusSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModbusSelection.ForeColor = System.Drawing.Color.Gold
        Me.lblModbusSelection.Location = New System.Drawing.Point(3, 3)
        Me.lblModbusSelection.Name = "lblModbusSelection"
        Me.lblModbusSelection.Size = New System.Drawing.Size(232, 13)
        Me.lblModbusSelection.TabIndex = 141
        Me.lblModbusSelection.Text = "Modbus network"
        Me.lblModbusSelection.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btConnect
        '
        Me.btConnect.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConnect.ForeColor = System.Drawing.Color.Navy
        Me.btConnect.Location = New System.Drawing.Point(4, 3)
        Me.btConnect.Name = "btConnect"
        Me.btConnect.Size = New System.Drawing.Size(67, 60)
        Me.btConnect.TabIndex = 163
        Me.btConnect.Text = "► start"
        Me.btConnect.UseVisualStyleBackColor = True
        '
        'TimerSerialPort
        '
        Me.TimerSerialPort.Interval = 50
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripLblDate, Me.StripEval, Me.StripRxCounter, Me.ToolStripRxLed, Me.StripCompany})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 628)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(841, 24)
        Me.StatusStrip1.TabIndex = 164
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StripLblDate
        '
        Me.StripLblDate.AutoSize = False
        Me.StripLblDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StripLblDate.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StripLblDate.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StripLblDate.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripLblDate.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.StripLblDate.Name = "StripLblDate"
        Me.StripLblDate.Size = New System.Drawing.Size(180, 19)
        '
        'StripEval
        '
        Me.StripEval.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StripEval.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StripEval.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripEval.ForeColor = System.Drawing.Color.IndianRed
        Me.StripEval.Name = "StripEval"
        Me.StripEval.Size = New System.Drawing.Size(4, 19)
        '
        'StripRxCounter
        '
        Me.StripRxCounter.AutoSize = False
        Me.StripRxCounter.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StripRxCounter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StripRxCounter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripRxCounter.Name = "StripRxCounter"
        Me.StripRxCounter.Size = New System.Drawing.Size(80, 19)
        Me.StripRxCounter.ToolTipText = "Rx Ok / Rx Error"
        '
        'ToolStripRxLed
        '
        Me.ToolStripRxLed.Font = New System.Drawing.Font("Wingdings 2", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolStripRxLed.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripRxLed.Name = "ToolStripRxLed"
        Me.ToolStripRxLed.Size = New System.Drawing.Size(23, 19)
        Me.ToolStripRxLed.Text = ChrW(&HF098)
        Me.ToolStripRxLed.Visible = False
        '
        'StripCompany
        '
        Me.StripCompany.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StripCompany.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StripCompany.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripCompany.Name = "StripCompany"
        Me.StripCompany.Size = New System.Drawing.Size(508, 19)
        Me.StripCompany.Spring = True
        Me.StripCompany.Text = "Example Controls Ltd."
        Me.StripCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimerBoardInterrogation
        '
        Me.TimerBoardInterrogation.Interval = 500
        '
        'DataGrid_MBI
        '
        Me.DataGrid_MBI.AllowUserToAddRows = False
        Me.DataGrid_MBI.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid_MBI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid_MBI.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.DataGrid_MBI.Location = New System.Drawing.Point(260, 12)
        Me.DataGrid_MBI.Name = "DataGrid_MBI"
        Me.DataGrid_MBI.ReadOnly = True
        Me.DataGrid_MBI.Size = New System.Drawing.Size(576, 611)
        Me.DataGrid_MBI.TabIndex = 165
        '
        'Column1
        '
        Me.Column1.HeaderText = "Registro"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column2.HeaderText = "Valore Hex"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column3
        '
        Me.Column3.HeaderText = "Valore Dec"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'btStop
        '
        Me.btStop.Enabled = False
        Me.btStop.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btStop.ForeColor = System.Drawing.Color.Navy
        Me.btStop.Location = New System.Drawing.Point(75, 3)
        Me.btStop.Name = "btStop"
        Me.btStop.Size = New System.Drawing.Size(65, 60)
        Me.btStop.TabIndex = 166
        Me.btStop.Text = "■ stop"
        Me.btStop.UseVisualStyleBackColor = True
        '
        'btExit
        '
        Me.btExit.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.ForeColor = System.Drawing.Color.Navy
        Me.btExit.Location = New System.Drawing.Point(186, 3)
        Me.btExit.Name = "btExit"
        Me.btExit.Size = New System.Drawing.Size(59, 60)
        Me.btExit.TabIndex = 167
        Me.btExit.Text = "exit"
        Me.btExit.UseVisualStyleBackColor = True
        '
        'btTryGrid
        '
        Me.btTryGrid.Location = New System.Drawing.Point(142, 17)
        Me.btTryGrid.Name = "btTryGrid"
        Me.btTryGrid.Size = New System.Drawing.Size(40, 36)
        Me.btTryGrid.TabIndex = 168
        Me.btTryGrid.Text = "Grid Prep"
        Me.btTryGrid.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel5.Controls.Add(Me.btExit)
        Me.Panel5.Controls.Add(Me.btTryGrid)
        Me.Panel5.Controls.Add(Me.btConnect)
        Me.Panel5.Controls.Add(Me.btStop)
        Me.Panel5.Location = New System.Drawing.Point(6, 559)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(248, 67)
        Me.Panel5.TabIndex = 169
        '
        'cboFreqInterrogation
        '
        Me.cboFreqInterrogation.FormattingEnabled = True
        Me.cboFreqInterrogation.Items.AddRange(New Object() {"200", "500", "1000", "2000", "3000", "4000", "5000", "10000"})
        Me.cboFreqInterrogation.Location = New System.Drawing.Point(144, 485)
        Me.cboFreqInterrogation.Margin = New System.Windows.Forms.Padding(3, 3, 6, 3)
        Me.cboFreqInterrogation.Name = "cboFreqInterrogation"
        Me.cboFreqInterrogation.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cboFreqInterrogation.Size = New System.Drawing.Size(72, 21)
        Me.cboFreqInterrogation.TabIndex = 170
        Me.cboFreqInterrogation.Text = "500"
        '
        'lblFreqInterr
        '
        Me.lblFreqInterr.AutoSize = True
        Me.lblFreqInterr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFreqInterr.Location = New System.Drawing.Point(23, 488)
        Me.lblFreqInterr.Name = "lblFreqInterr"
        Me.lblFreqInterr.Size = New System.Drawing.Size(112, 13)
        Me.lblFreqInterr.TabIndex = 171
        Me.lblFreqInterr.Text = "Freq. Interrogation"
        Me.lblFreqInterr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFreqInterrUM
        '
        Me.txtFreqInterrUM.AutoSize = True
        Me.txtFreqInterrUM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreqInterrUM.Location = New System.Drawing.Point(220, 490)
        Me.txtFreqInterrUM.Name = "txtFreqInterrUM"
        Me.txtFreqInterrUM.Size = New System.Drawing.Size(36, 13)
        Me.txtFreqInterrUM.TabIndex = 172
        Me.txtFreqInterrUM.Text = "msec"
        Me.txtFreqInterrUM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMBException
        '
        Me.txtMBException.Location = New System.Drawing.Point(144, 459)
        Me.txtMBException.Name = "txtMBException"
        Me.txtMBException.Size = New System.Drawing.Size(72, 20)
        Me.txtMBException.TabIndex = 173
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 462)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 174
        Me.Label1.Text = "Exception"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmModScan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 652)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMBException)
        Me.Controls.Add(Me.txtFreqInterrUM)
        Me.Controls.Add(Me.lblFreqInterr)
        Me.Controls.Add(Me.cboFreqInterrogation)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.DataGrid_MBI)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel_Interface)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmModScan"
        Me.Text = "Modbus Interrogation"
        Me.Panel_Interface.ResumeLayout(False)
        Me.TabControlInterface.ResumeLayout(False)
        Me.TP_SerialPort.ResumeLayout(False)
        Me.TP_SerialPort.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP_Ethernet.ResumeLayout(False)
        Me.TP_Ethernet.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.DataGrid_MBI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel_Interface As System.Windows.Forms.Panel
    Friend WithEvents lblInterfaceSelection As System.Windows.Forms.Label
    Friend WithEvents TabControlInterface As System.Windows.Forms.TabControl
    Friend WithEvents TP_SerialPort As System.Windows.Forms.TabPage
    Friend WithEvents lblSerialPort_Handshake As System.Windows.Forms.Label
    Friend WithEvents cboHandshake As System.Windows.Forms.ComboBox
    Friend WithEvents cboStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents lblSerialPort_StopBit As System.Windows.Forms.Label
    Friend WithEvents cboNBit As System.Windows.Forms.ComboBox
    Friend WithEvents lblSerialPort_NBit As System.Windows.Forms.Label
    Friend WithEvents cboParity As System.Windows.Forms.ComboBox
    Friend WithEvents lblSerialPort_Parity As System.Windows.Forms.Label
    Friend WithEvents cboBaud As System.Windows.Forms.ComboBox
    Friend WithEvents lblSerialPort_Baud As System.Windows.Forms.Label
    Friend WithEvents lblSerialPort_COM As System.Windows.Forms.Label
    Friend WithEvents cboCOMPorts As System.Windows.Forms.ComboBox
    Friend WithEvents TP_Ethernet As System.Windows.Forms.TabPage
    Friend WithEvents lblTcpPort As System.Windows.Forms.Label
    Friend WithEvents txt_TcpPort As System.Windows.Forms.TextBox
    Friend WithEvents lblIpAddress As System.Windows.Forms.Label
    Friend WithEvents txt_IPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LblMBAddr As System.Windows.Forms.Label
    Friend WithEvents txtMBAddr As System.Windows.Forms.TextBox
    Friend WithEvents lblModbusSelection As System.Windows.Forms.Label
    Friend WithEvents btConnect As System.Windows.Forms.Button
    Friend WithEvents lblMBFunc As System.Windows.Forms.Label
    Friend WithEvents cbo_MB_Func As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_RS232_RS485 As System.Windows.Forms.Label
    Friend WithEvents txtMB_Reg As System.Windows.Forms.TextBox
    Friend WithEvents lbl_MB_Reg As System.Windows.Forms.Label
    Friend WithEvents txtMB_Len As System.Windows.Forms.TextBox
    Friend WithEvents lblMB_Len As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TimerSerialPort As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StripLblDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StripEval As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StripRxCounter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripRxLed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StripCompany As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TimerBoardInterrogation As System.Windows.Forms.Timer
    Friend WithEvents DataGrid_MBI As System.Windows.Forms.DataGridView
    Friend WithEvents btStop As System.Windows.Forms.Button
    Friend WithEvents btExit As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblMB_NumErr As System.Windows.Forms.Label
    Friend WithEvents txtMB_NumErr As System.Windows.Forms.TextBox
    Friend WithEvents lblMB_NumOK As System.Windows.Forms.Label
    Friend WithEvents txtMB_NumOK As System.Windows.Forms.TextBox
    Friend WithEvents lblNumPolls As System.Windows.Forms.Label
    Friend WithEvents txtMB_NumPolls As System.Windows.Forms.TextBox
    Friend WithEvents btTryGrid As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents btClearCnt As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cboFreqInterrogation As System.Windows.Forms.ComboBox
    Friend WithEvents lblFreqInterr As System.Windows.Forms.Label
    Friend WithEvents txtFreqInterrUM As System.Windows.Forms.Label
    Friend WithEvents txtMBException As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
