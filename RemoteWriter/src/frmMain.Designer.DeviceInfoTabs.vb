Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

        '
        'TPage_Modem_SIM_Info
        '
        Me.TPage_Modem_SIM_Info.Controls.Add(Me.GBox_Modem_Traffic)
        Me.TPage_Modem_SIM_Info.Controls.Add(Me.GBox_SIM_Info)
        Me.TPage_Modem_SIM_Info.Controls.Add(Me.GBox_ModemInfo)
        Me.TPage_Modem_SIM_Info.Controls.Add(Me.bt_DevInfo_ReqModemSIM)
        Me.TPage_Modem_SIM_Info.Location = New System.Drawing.Point(4, 22)
        Me.TPage_Modem_SIM_Info.Name = "TPage_Modem_SIM_Info"
        Me.TPage_Modem_SIM_Info.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_Modem_SIM_Info.Size = New System.Drawing.Size(259, 387)
        Me.TPage_Modem_SIM_Info.TabIndex = 0
        Me.TPage_Modem_SIM_Info.Text = "Modem"
        Me.TPage_Modem_SIM_Info.UseVisualStyleBackColor = True
        '
        'GBox_Modem_Traffic
        '
        Me.GBox_Modem_Traffic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBox_Modem_Traffic.Controls.Add(Me.lblDevInfo_Traffic_TxByte)
        Me.GBox_Modem_Traffic.Controls.Add(Me.lblDevInfo_Traffic_RxByte)
        Me.GBox_Modem_Traffic.Controls.Add(Me.lblDevInfo_Traffic_TotByte)
        Me.GBox_Modem_Traffic.Controls.Add(Me.lblDevInfo_Traffic_Tot)
        Me.GBox_Modem_Traffic.Controls.Add(Me.txtDevInfo_Traffic_Tot)
        Me.GBox_Modem_Traffic.Controls.Add(Me.lblDevInfo_Traffic_Tx)
        Me.GBox_Modem_Traffic.Controls.Add(Me.txtDevInfo_Traffic_Tx)
        Me.GBox_Modem_Traffic.Controls.Add(Me.lblDevInfo_Traffic_Rx)
        Me.GBox_Modem_Traffic.Controls.Add(Me.txtDevInfo_Traffic_Rx)
        Me.GBox_Modem_Traffic.Location = New System.Drawing.Point(7, 251)
        Me.GBox_Modem_Traffic.Name = "GBox_Modem_Traffic"
        Me.GBox_Modem_Traffic.Size = New System.Drawing.Size(246, 114)
        Me.GBox_Modem_Traffic.TabIndex = 201
        Me.GBox_Modem_Traffic.TabStop = False
        Me.GBox_Modem_Traffic.Text = "Traffic"
        Me.GBox_Modem_Traffic.Visible = False
        '
        'lblDevInfo_Traffic_TxByte
        '
        Me.lblDevInfo_Traffic_TxByte.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_Traffic_TxByte.AutoSize = True
        Me.lblDevInfo_Traffic_TxByte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Traffic_TxByte.Location = New System.Drawing.Point(210, 79)
        Me.lblDevInfo_Traffic_TxByte.Name = "lblDevInfo_Traffic_TxByte"
        Me.lblDevInfo_Traffic_TxByte.Size = New System.Drawing.Size(27, 13)
        Me.lblDevInfo_Traffic_TxByte.TabIndex = 200
        Me.lblDevInfo_Traffic_TxByte.Text = "byte"
        '
        'lblDevInfo_Traffic_RxByte
        '
        Me.lblDevInfo_Traffic_RxByte.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_Traffic_RxByte.AutoSize = True
        Me.lblDevInfo_Traffic_RxByte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Traffic_RxByte.Location = New System.Drawing.Point(211, 51)
        Me.lblDevInfo_Traffic_RxByte.Name = "lblDevInfo_Traffic_RxByte"
        Me.lblDevInfo_Traffic_RxByte.Size = New System.Drawing.Size(27, 13)
        Me.lblDevInfo_Traffic_RxByte.TabIndex = 199
        Me.lblDevInfo_Traffic_RxByte.Text = "byte"
        '
        'lblDevInfo_Traffic_TotByte
        '
        Me.lblDevInfo_Traffic_TotByte.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_Traffic_TotByte.AutoSize = True
        Me.lblDevInfo_Traffic_TotByte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Traffic_TotByte.Location = New System.Drawing.Point(211, 24)
        Me.lblDevInfo_Traffic_TotByte.Name = "lblDevInfo_Traffic_TotByte"
        Me.lblDevInfo_Traffic_TotByte.Size = New System.Drawing.Size(27, 13)
        Me.lblDevInfo_Traffic_TotByte.TabIndex = 198
        Me.lblDevInfo_Traffic_TotByte.Text = "byte"
        '
        'lblDevInfo_Traffic_Tot
        '
        Me.lblDevInfo_Traffic_Tot.AutoSize = True
        Me.lblDevInfo_Traffic_Tot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Traffic_Tot.Location = New System.Drawing.Point(7, 24)
        Me.lblDevInfo_Traffic_Tot.Name = "lblDevInfo_Traffic_Tot"
        Me.lblDevInfo_Traffic_Tot.Size = New System.Drawing.Size(26, 13)
        Me.lblDevInfo_Traffic_Tot.TabIndex = 197
        Me.lblDevInfo_Traffic_Tot.Text = "Tot"
        '
        'txtDevInfo_Traffic_Tot
        '
        Me.txtDevInfo_Traffic_Tot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Traffic_Tot.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Traffic_Tot.Location = New System.Drawing.Point(53, 19)
        Me.txtDevInfo_Traffic_Tot.Name = "txtDevInfo_Traffic_Tot"
        Me.txtDevInfo_Traffic_Tot.Size = New System.Drawing.Size(152, 20)
        Me.txtDevInfo_Traffic_Tot.TabIndex = 196
        Me.txtDevInfo_Traffic_Tot.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_Traffic_Tx
        '
        Me.lblDevInfo_Traffic_Tx.AutoSize = True
        Me.lblDevInfo_Traffic_Tx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Traffic_Tx.Location = New System.Drawing.Point(6, 79)
        Me.lblDevInfo_Traffic_Tx.Name = "lblDevInfo_Traffic_Tx"
        Me.lblDevInfo_Traffic_Tx.Size = New System.Drawing.Size(21, 13)
        Me.lblDevInfo_Traffic_Tx.TabIndex = 195
        Me.lblDevInfo_Traffic_Tx.Text = "Tx"
        '
        'txtDevInfo_Traffic_Tx
        '
        Me.txtDevInfo_Traffic_Tx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Traffic_Tx.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Traffic_Tx.Location = New System.Drawing.Point(53, 74)
        Me.txtDevInfo_Traffic_Tx.Name = "txtDevInfo_Traffic_Tx"
        Me.txtDevInfo_Traffic_Tx.Size = New System.Drawing.Size(152, 20)
        Me.txtDevInfo_Traffic_Tx.TabIndex = 194
        Me.txtDevInfo_Traffic_Tx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_Traffic_Rx
        '
        Me.lblDevInfo_Traffic_Rx.AutoSize = True
        Me.lblDevInfo_Traffic_Rx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Traffic_Rx.Location = New System.Drawing.Point(8, 51)
        Me.lblDevInfo_Traffic_Rx.Name = "lblDevInfo_Traffic_Rx"
        Me.lblDevInfo_Traffic_Rx.Size = New System.Drawing.Size(22, 13)
        Me.lblDevInfo_Traffic_Rx.TabIndex = 193
        Me.lblDevInfo_Traffic_Rx.Text = "Rx"
        '
        'txtDevInfo_Traffic_Rx
        '
        Me.txtDevInfo_Traffic_Rx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Traffic_Rx.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Traffic_Rx.Location = New System.Drawing.Point(53, 46)
        Me.txtDevInfo_Traffic_Rx.Name = "txtDevInfo_Traffic_Rx"
        Me.txtDevInfo_Traffic_Rx.Size = New System.Drawing.Size(152, 20)
        Me.txtDevInfo_Traffic_Rx.TabIndex = 192
        Me.txtDevInfo_Traffic_Rx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GBox_SIM_Info
        '
        Me.GBox_SIM_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBox_SIM_Info.Controls.Add(Me.lblDevInfo_SIM_Status)
        Me.GBox_SIM_Info.Controls.Add(Me.txtDevInfo_SIM_Status)
        Me.GBox_SIM_Info.Controls.Add(Me.lblDevInfo_SIM_IMSI)
        Me.GBox_SIM_Info.Controls.Add(Me.txtDevInfo_SIM_IMSI)
        Me.GBox_SIM_Info.Controls.Add(Me.lblDevInfo_SIM_ICCID)
        Me.GBox_SIM_Info.Controls.Add(Me.txtDevInfo_SIM_ICCID)
        Me.GBox_SIM_Info.Location = New System.Drawing.Point(7, 143)
        Me.GBox_SIM_Info.Name = "GBox_SIM_Info"
        Me.GBox_SIM_Info.Size = New System.Drawing.Size(246, 101)
        Me.GBox_SIM_Info.TabIndex = 200
        Me.GBox_SIM_Info.TabStop = False
        Me.GBox_SIM_Info.Text = "SIM"
        '
        'lblDevInfo_SIM_Status
        '
        Me.lblDevInfo_SIM_Status.AutoSize = True
        Me.lblDevInfo_SIM_Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_SIM_Status.Location = New System.Drawing.Point(7, 24)
        Me.lblDevInfo_SIM_Status.Name = "lblDevInfo_SIM_Status"
        Me.lblDevInfo_SIM_Status.Size = New System.Drawing.Size(43, 13)
        Me.lblDevInfo_SIM_Status.TabIndex = 197
        Me.lblDevInfo_SIM_Status.Text = "Status"
        '
        'txtDevInfo_SIM_Status
        '
        Me.txtDevInfo_SIM_Status.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_SIM_Status.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_SIM_Status.Location = New System.Drawing.Point(53, 19)
        Me.txtDevInfo_SIM_Status.Name = "txtDevInfo_SIM_Status"
        Me.txtDevInfo_SIM_Status.Size = New System.Drawing.Size(187, 20)
        Me.txtDevInfo_SIM_Status.TabIndex = 196
        Me.txtDevInfo_SIM_Status.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_SIM_IMSI
        '
        Me.lblDevInfo_SIM_IMSI.AutoSize = True
        Me.lblDevInfo_SIM_IMSI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_SIM_IMSI.Location = New System.Drawing.Point(6, 76)
        Me.lblDevInfo_SIM_IMSI.Name = "lblDevInfo_SIM_IMSI"
        Me.lblDevInfo_SIM_IMSI.Size = New System.Drawing.Size(33, 13)
        Me.lblDevInfo_SIM_IMSI.TabIndex = 195
        Me.lblDevInfo_SIM_IMSI.Text = "IMSI"
        '
        'txtDevInfo_SIM_IMSI
        '
        Me.txtDevInfo_SIM_IMSI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_SIM_IMSI.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_SIM_IMSI.Location = New System.Drawing.Point(53, 72)
        Me.txtDevInfo_SIM_IMSI.Name = "txtDevInfo_SIM_IMSI"
        Me.txtDevInfo_SIM_IMSI.Size = New System.Drawing.Size(187, 20)
        Me.txtDevInfo_SIM_IMSI.TabIndex = 194
        Me.txtDevInfo_SIM_IMSI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_SIM_ICCID
        '
        Me.lblDevInfo_SIM_ICCID.AutoSize = True
        Me.lblDevInfo_SIM_ICCID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_SIM_ICCID.Location = New System.Drawing.Point(6, 49)
        Me.lblDevInfo_SIM_ICCID.Name = "lblDevInfo_SIM_ICCID"
        Me.lblDevInfo_SIM_ICCID.Size = New System.Drawing.Size(40, 13)
        Me.lblDevInfo_SIM_ICCID.TabIndex = 193
        Me.lblDevInfo_SIM_ICCID.Text = "ICCID"
        '
        'txtDevInfo_SIM_ICCID
        '
        Me.txtDevInfo_SIM_ICCID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_SIM_ICCID.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_SIM_ICCID.Location = New System.Drawing.Point(53, 45)
        Me.txtDevInfo_SIM_ICCID.Name = "txtDevInfo_SIM_ICCID"
        Me.txtDevInfo_SIM_ICCID.Size = New System.Drawing.Size(187, 20)
        Me.txtDevInfo_SIM_ICCID.TabIndex = 192
        Me.txtDevInfo_SIM_ICCID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GBox_ModemInfo
        '
        Me.GBox_ModemInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBox_ModemInfo.Controls.Add(Me.Label14)
        Me.GBox_ModemInfo.Controls.Add(Me.txtDevInfo_Modem_FW)
        Me.GBox_ModemInfo.Controls.Add(Me.lblDevInfo_Modem_IP)
        Me.GBox_ModemInfo.Controls.Add(Me.txtDevInfo_Modem_IP)
        Me.GBox_ModemInfo.Controls.Add(Me.lblDevInfo_IMEI)
        Me.GBox_ModemInfo.Controls.Add(Me.txtDevInfo_Modem_IMEI)
        Me.GBox_ModemInfo.Location = New System.Drawing.Point(6, 34)
        Me.GBox_ModemInfo.Name = "GBox_ModemInfo"
        Me.GBox_ModemInfo.Size = New System.Drawing.Size(247, 101)
        Me.GBox_ModemInfo.TabIndex = 199
        Me.GBox_ModemInfo.TabStop = False
        Me.GBox_ModemInfo.Text = "Modem"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(5, 25)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 13)
        Me.Label14.TabIndex = 195
        Me.Label14.Text = "FW Rev"
        '
        'txtDevInfo_Modem_FW
        '
        Me.txtDevInfo_Modem_FW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Modem_FW.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Modem_FW.Location = New System.Drawing.Point(63, 21)
        Me.txtDevInfo_Modem_FW.Name = "txtDevInfo_Modem_FW"
        Me.txtDevInfo_Modem_FW.Size = New System.Drawing.Size(176, 20)
        Me.txtDevInfo_Modem_FW.TabIndex = 194
        Me.txtDevInfo_Modem_FW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_Modem_IP
        '
        Me.lblDevInfo_Modem_IP.AutoSize = True
        Me.lblDevInfo_Modem_IP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Modem_IP.Location = New System.Drawing.Point(6, 78)
        Me.lblDevInfo_Modem_IP.Name = "lblDevInfo_Modem_IP"
        Me.lblDevInfo_Modem_IP.Size = New System.Drawing.Size(52, 13)
        Me.lblDevInfo_Modem_IP.TabIndex = 193
        Me.lblDevInfo_Modem_IP.Text = "IP addr."
        '
        'txtDevInfo_Modem_IP
        '
        Me.txtDevInfo_Modem_IP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Modem_IP.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Modem_IP.Location = New System.Drawing.Point(58, 74)
        Me.txtDevInfo_Modem_IP.Name = "txtDevInfo_Modem_IP"
        Me.txtDevInfo_Modem_IP.Size = New System.Drawing.Size(184, 20)
        Me.txtDevInfo_Modem_IP.TabIndex = 192
        Me.txtDevInfo_Modem_IP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_IMEI
        '
        Me.lblDevInfo_IMEI.AutoSize = True
        Me.lblDevInfo_IMEI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_IMEI.Location = New System.Drawing.Point(5, 51)
        Me.lblDevInfo_IMEI.Name = "lblDevInfo_IMEI"
        Me.lblDevInfo_IMEI.Size = New System.Drawing.Size(33, 13)
        Me.lblDevInfo_IMEI.TabIndex = 191
        Me.lblDevInfo_IMEI.Text = "IMEI"
        '
        'txtDevInfo_Modem_IMEI
        '
        Me.txtDevInfo_Modem_IMEI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Modem_IMEI.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Modem_IMEI.Location = New System.Drawing.Point(57, 47)
        Me.txtDevInfo_Modem_IMEI.Name = "txtDevInfo_Modem_IMEI"
        Me.txtDevInfo_Modem_IMEI.Size = New System.Drawing.Size(184, 20)
        Me.txtDevInfo_Modem_IMEI.TabIndex = 190
        Me.txtDevInfo_Modem_IMEI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bt_DevInfo_ReqModemSIM
        '
        Me.bt_DevInfo_ReqModemSIM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_DevInfo_ReqModemSIM.Location = New System.Drawing.Point(28, 6)
        Me.bt_DevInfo_ReqModemSIM.Name = "bt_DevInfo_ReqModemSIM"
        Me.bt_DevInfo_ReqModemSIM.Size = New System.Drawing.Size(202, 22)
        Me.bt_DevInfo_ReqModemSIM.TabIndex = 198
        Me.bt_DevInfo_ReqModemSIM.Text = "Modem / SIM Info Request"
        Me.bt_DevInfo_ReqModemSIM.UseVisualStyleBackColor = True
        '
        'TPage_TankInfo
        '
        Me.TPage_TankInfo.Controls.Add(Me.lblDevInfo_Tank_Status)
        Me.TPage_TankInfo.Controls.Add(Me.bt_DevInfo_ReqTank)
        Me.TPage_TankInfo.Controls.Add(Me.Panel7)
        Me.TPage_TankInfo.Controls.Add(Me.lblDevInfo_TankPresence)
        Me.TPage_TankInfo.Controls.Add(Me.Panel_DevInfo_Tank)
        Me.TPage_TankInfo.Location = New System.Drawing.Point(4, 22)
        Me.TPage_TankInfo.Name = "TPage_TankInfo"
        Me.TPage_TankInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_TankInfo.Size = New System.Drawing.Size(259, 387)
        Me.TPage_TankInfo.TabIndex = 1
        Me.TPage_TankInfo.Text = "Tank"
        Me.TPage_TankInfo.UseVisualStyleBackColor = True
        '
        'lblDevInfo_Tank_Status
        '
        Me.lblDevInfo_Tank_Status.AutoSize = True
        Me.lblDevInfo_Tank_Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Tank_Status.Location = New System.Drawing.Point(11, 45)
        Me.lblDevInfo_Tank_Status.Name = "lblDevInfo_Tank_Status"
        Me.lblDevInfo_Tank_Status.Size = New System.Drawing.Size(43, 13)
        Me.lblDevInfo_Tank_Status.TabIndex = 198
        Me.lblDevInfo_Tank_Status.Text = "Status"
        '
        'bt_DevInfo_ReqTank
        '
        Me.bt_DevInfo_ReqTank.Location = New System.Drawing.Point(51, 16)
        Me.bt_DevInfo_ReqTank.Name = "bt_DevInfo_ReqTank"
        Me.bt_DevInfo_ReqTank.Size = New System.Drawing.Size(135, 22)
        Me.bt_DevInfo_ReqTank.TabIndex = 197
        Me.bt_DevInfo_ReqTank.Text = "Tank Info Request"
        Me.bt_DevInfo_ReqTank.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel7.Controls.Add(Me.lblDevInfo_DebugAIPercUM)
        Me.Panel7.Controls.Add(Me.lblDevInfo_DebugAIPerc)
        Me.Panel7.Controls.Add(Me.txtDevInfo_Tank_AIPerc)
        Me.Panel7.Controls.Add(Me.lblDevInfo_DebugAImVUM)
        Me.Panel7.Controls.Add(Me.lblDevInfo_DebugAImV)
        Me.Panel7.Controls.Add(Me.txtDevInfo_Tank_AImV)
        Me.Panel7.Controls.Add(Me.lblDevInfo_DebugTankInfo)
        Me.Panel7.Controls.Add(Me.lblDevInfo_DebugConvPtsUM)
        Me.Panel7.Controls.Add(Me.lblDevInfo_DebugConvPts)
        Me.Panel7.Controls.Add(Me.txtDevInfo_Tank_ConvPts)
        Me.Panel7.Location = New System.Drawing.Point(8, 175)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(244, 105)
        Me.Panel7.TabIndex = 190
        '
        'lblDevInfo_DebugAIPercUM
        '
        Me.lblDevInfo_DebugAIPercUM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_DebugAIPercUM.AutoSize = True
        Me.lblDevInfo_DebugAIPercUM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_DebugAIPercUM.Location = New System.Drawing.Point(215, 77)
        Me.lblDevInfo_DebugAIPercUM.Name = "lblDevInfo_DebugAIPercUM"
        Me.lblDevInfo_DebugAIPercUM.Size = New System.Drawing.Size(15, 13)
        Me.lblDevInfo_DebugAIPercUM.TabIndex = 205
        Me.lblDevInfo_DebugAIPercUM.Text = "%"
        '
        'lblDevInfo_DebugAIPerc
        '
        Me.lblDevInfo_DebugAIPerc.AutoSize = True
        Me.lblDevInfo_DebugAIPerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_DebugAIPerc.Location = New System.Drawing.Point(3, 77)
        Me.lblDevInfo_DebugAIPerc.Name = "lblDevInfo_DebugAIPerc"
        Me.lblDevInfo_DebugAIPerc.Size = New System.Drawing.Size(59, 13)
        Me.lblDevInfo_DebugAIPerc.TabIndex = 204
        Me.lblDevInfo_DebugAIPerc.Text = "Input Perc."
        '
        'txtDevInfo_Tank_AIPerc
        '
        Me.txtDevInfo_Tank_AIPerc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Tank_AIPerc.Location = New System.Drawing.Point(83, 72)
        Me.txtDevInfo_Tank_AIPerc.Name = "txtDevInfo_Tank_AIPerc"
        Me.txtDevInfo_Tank_AIPerc.Size = New System.Drawing.Size(129, 20)
        Me.txtDevInfo_Tank_AIPerc.TabIndex = 203
        Me.txtDevInfo_Tank_AIPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_DebugAImVUM
        '
        Me.lblDevInfo_DebugAImVUM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_DebugAImVUM.AutoSize = True
        Me.lblDevInfo_DebugAImVUM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_DebugAImVUM.Location = New System.Drawing.Point(215, 56)
        Me.lblDevInfo_DebugAImVUM.Name = "lblDevInfo_DebugAImVUM"
        Me.lblDevInfo_DebugAImVUM.Size = New System.Drawing.Size(14, 13)
        Me.lblDevInfo_DebugAImVUM.TabIndex = 202
        Me.lblDevInfo_DebugAImVUM.Text = "V"
        '
        'lblDevInfo_DebugAImV
        '
        Me.lblDevInfo_DebugAImV.AutoSize = True
        Me.lblDevInfo_DebugAImV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_DebugAImV.Location = New System.Drawing.Point(3, 56)
        Me.lblDevInfo_DebugAImV.Name = "lblDevInfo_DebugAImV"
        Me.lblDevInfo_DebugAImV.Size = New System.Drawing.Size(67, 13)
        Me.lblDevInfo_DebugAImV.TabIndex = 201
        Me.lblDevInfo_DebugAImV.Text = "Analog Input"
        '
        'txtDevInfo_Tank_AImV
        '
        Me.txtDevInfo_Tank_AImV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Tank_AImV.Location = New System.Drawing.Point(83, 51)
        Me.txtDevInfo_Tank_AImV.Name = "txtDevInfo_Tank_AImV"
        Me.txtDevInfo_Tank_AImV.Size = New System.Drawing.Size(129, 20)
        Me.txtDevInfo_Tank_AImV.TabIndex = 200
        Me.txtDevInfo_Tank_AImV.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_DebugTankInfo
        '
        Me.lblDevInfo_DebugTankInfo.AutoSize = True
        Me.lblDevInfo_DebugTankInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_DebugTankInfo.Location = New System.Drawing.Point(3, 3)
        Me.lblDevInfo_DebugTankInfo.Name = "lblDevInfo_DebugTankInfo"
        Me.lblDevInfo_DebugTankInfo.Size = New System.Drawing.Size(103, 13)
        Me.lblDevInfo_DebugTankInfo.TabIndex = 199
        Me.lblDevInfo_DebugTankInfo.Text = "Debug Tank Info"
        '
        'lblDevInfo_DebugConvPtsUM
        '
        Me.lblDevInfo_DebugConvPtsUM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_DebugConvPtsUM.AutoSize = True
        Me.lblDevInfo_DebugConvPtsUM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_DebugConvPtsUM.Location = New System.Drawing.Point(215, 34)
        Me.lblDevInfo_DebugConvPtsUM.Name = "lblDevInfo_DebugConvPtsUM"
        Me.lblDevInfo_DebugConvPtsUM.Size = New System.Drawing.Size(21, 13)
        Me.lblDevInfo_DebugConvPtsUM.TabIndex = 198
        Me.lblDevInfo_DebugConvPtsUM.Text = "pts"
        '
        'lblDevInfo_DebugConvPts
        '
        Me.lblDevInfo_DebugConvPts.AutoSize = True
        Me.lblDevInfo_DebugConvPts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_DebugConvPts.Location = New System.Drawing.Point(3, 34)
        Me.lblDevInfo_DebugConvPts.Name = "lblDevInfo_DebugConvPts"
        Me.lblDevInfo_DebugConvPts.Size = New System.Drawing.Size(58, 13)
        Me.lblDevInfo_DebugConvPts.TabIndex = 197
        Me.lblDevInfo_DebugConvPts.Text = "A/D Conv."
        '
        'txtDevInfo_Tank_ConvPts
        '
        Me.txtDevInfo_Tank_ConvPts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Tank_ConvPts.Location = New System.Drawing.Point(83, 29)
        Me.txtDevInfo_Tank_ConvPts.Name = "txtDevInfo_Tank_ConvPts"
        Me.txtDevInfo_Tank_ConvPts.Size = New System.Drawing.Size(129, 20)
        Me.txtDevInfo_Tank_ConvPts.TabIndex = 196
        Me.txtDevInfo_Tank_ConvPts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_TankPresence
        '
        Me.lblDevInfo_TankPresence.AutoSize = True
        Me.lblDevInfo_TankPresence.Location = New System.Drawing.Point(73, 45)
        Me.lblDevInfo_TankPresence.Name = "lblDevInfo_TankPresence"
        Me.lblDevInfo_TankPresence.Size = New System.Drawing.Size(19, 13)
        Me.lblDevInfo_TankPresence.TabIndex = 196
        Me.lblDevInfo_TankPresence.Text = "---"
        '
        'Panel_DevInfo_Tank
        '
        Me.Panel_DevInfo_Tank.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.lblDevInfo_Reserve_UM_Lit)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.lblDevInfo_Level_UM_Lit)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.lblDevInfo_Capacity_UM_Lit)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.lblDevInfo_Level_UM_Perc)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.txtDevInfo_Tank_LevPerc)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.lblDevInfo_TankResLit)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.txtDevInfo_Tank_ResLit)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.lblDevInfo_TankCap)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.txtDevInfo_Tank_CapLit)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.lblDevInfo_Level)
        Me.Panel_DevInfo_Tank.Controls.Add(Me.txtDevInfo_Tank_LevLit)
        Me.Panel_DevInfo_Tank.Location = New System.Drawing.Point(8, 68)
        Me.Panel_DevInfo_Tank.Name = "Panel_DevInfo_Tank"
        Me.Panel_DevInfo_Tank.Size = New System.Drawing.Size(245, 101)
        Me.Panel_DevInfo_Tank.TabIndex = 1
        Me.Panel_DevInfo_Tank.Visible = False
        '
        'lblDevInfo_Reserve_UM_Lit
        '
        Me.lblDevInfo_Reserve_UM_Lit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_Reserve_UM_Lit.AutoSize = True
        Me.lblDevInfo_Reserve_UM_Lit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Reserve_UM_Lit.Location = New System.Drawing.Point(229, 77)
        Me.lblDevInfo_Reserve_UM_Lit.Name = "lblDevInfo_Reserve_UM_Lit"
        Me.lblDevInfo_Reserve_UM_Lit.Size = New System.Drawing.Size(10, 13)
        Me.lblDevInfo_Reserve_UM_Lit.TabIndex = 198
        Me.lblDevInfo_Reserve_UM_Lit.Text = "l"
        '
        'lblDevInfo_Level_UM_Lit
        '
        Me.lblDevInfo_Level_UM_Lit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_Level_UM_Lit.AutoSize = True
        Me.lblDevInfo_Level_UM_Lit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Level_UM_Lit.Location = New System.Drawing.Point(229, 8)
        Me.lblDevInfo_Level_UM_Lit.Name = "lblDevInfo_Level_UM_Lit"
        Me.lblDevInfo_Level_UM_Lit.Size = New System.Drawing.Size(10, 13)
        Me.lblDevInfo_Level_UM_Lit.TabIndex = 195
        Me.lblDevInfo_Level_UM_Lit.Text = "l"
        '
        'lblDevInfo_Capacity_UM_Lit
        '
        Me.lblDevInfo_Capacity_UM_Lit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_Capacity_UM_Lit.AutoSize = True
        Me.lblDevInfo_Capacity_UM_Lit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Capacity_UM_Lit.Location = New System.Drawing.Point(229, 55)
        Me.lblDevInfo_Capacity_UM_Lit.Name = "lblDevInfo_Capacity_UM_Lit"
        Me.lblDevInfo_Capacity_UM_Lit.Size = New System.Drawing.Size(10, 13)
        Me.lblDevInfo_Capacity_UM_Lit.TabIndex = 197
        Me.lblDevInfo_Capacity_UM_Lit.Text = "l"
        '
        'lblDevInfo_Level_UM_Perc
        '
        Me.lblDevInfo_Level_UM_Perc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDevInfo_Level_UM_Perc.AutoSize = True
        Me.lblDevInfo_Level_UM_Perc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Level_UM_Perc.Location = New System.Drawing.Point(225, 31)
        Me.lblDevInfo_Level_UM_Perc.Name = "lblDevInfo_Level_UM_Perc"
        Me.lblDevInfo_Level_UM_Perc.Size = New System.Drawing.Size(16, 13)
        Me.lblDevInfo_Level_UM_Perc.TabIndex = 196
        Me.lblDevInfo_Level_UM_Perc.Text = "%"
        '
        'txtDevInfo_Tank_LevPerc
        '
        Me.txtDevInfo_Tank_LevPerc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Tank_LevPerc.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Tank_LevPerc.Location = New System.Drawing.Point(68, 26)
        Me.txtDevInfo_Tank_LevPerc.Name = "txtDevInfo_Tank_LevPerc"
        Me.txtDevInfo_Tank_LevPerc.Size = New System.Drawing.Size(157, 20)
        Me.txtDevInfo_Tank_LevPerc.TabIndex = 194
        Me.txtDevInfo_Tank_LevPerc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_TankResLit
        '
        Me.lblDevInfo_TankResLit.AutoSize = True
        Me.lblDevInfo_TankResLit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_TankResLit.Location = New System.Drawing.Point(3, 78)
        Me.lblDevInfo_TankResLit.Name = "lblDevInfo_TankResLit"
        Me.lblDevInfo_TankResLit.Size = New System.Drawing.Size(54, 13)
        Me.lblDevInfo_TankResLit.TabIndex = 193
        Me.lblDevInfo_TankResLit.Text = "Reserve"
        '
        'txtDevInfo_Tank_ResLit
        '
        Me.txtDevInfo_Tank_ResLit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Tank_ResLit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_Tank_ResLit.Location = New System.Drawing.Point(68, 73)
        Me.txtDevInfo_Tank_ResLit.Name = "txtDevInfo_Tank_ResLit"
        Me.txtDevInfo_Tank_ResLit.Size = New System.Drawing.Size(157, 21)
        Me.txtDevInfo_Tank_ResLit.TabIndex = 192
        Me.txtDevInfo_Tank_ResLit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_TankCap
        '
        Me.lblDevInfo_TankCap.AutoSize = True
        Me.lblDevInfo_TankCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_TankCap.Location = New System.Drawing.Point(3, 55)
        Me.lblDevInfo_TankCap.Name = "lblDevInfo_TankCap"
        Me.lblDevInfo_TankCap.Size = New System.Drawing.Size(56, 13)
        Me.lblDevInfo_TankCap.TabIndex = 191
        Me.lblDevInfo_TankCap.Text = "Capacity"
        '
        'txtDevInfo_Tank_CapLit
        '
        Me.txtDevInfo_Tank_CapLit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Tank_CapLit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_Tank_CapLit.Location = New System.Drawing.Point(68, 50)
        Me.txtDevInfo_Tank_CapLit.Name = "txtDevInfo_Tank_CapLit"
        Me.txtDevInfo_Tank_CapLit.Size = New System.Drawing.Size(157, 21)
        Me.txtDevInfo_Tank_CapLit.TabIndex = 190
        Me.txtDevInfo_Tank_CapLit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_Level
        '
        Me.lblDevInfo_Level.AutoSize = True
        Me.lblDevInfo_Level.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Level.Location = New System.Drawing.Point(3, 8)
        Me.lblDevInfo_Level.Name = "lblDevInfo_Level"
        Me.lblDevInfo_Level.Size = New System.Drawing.Size(38, 13)
        Me.lblDevInfo_Level.TabIndex = 189
        Me.lblDevInfo_Level.Text = "Level"
        '
        'txtDevInfo_Tank_LevLit
        '
        Me.txtDevInfo_Tank_LevLit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_Tank_LevLit.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_Tank_LevLit.Location = New System.Drawing.Point(68, 3)
        Me.txtDevInfo_Tank_LevLit.Name = "txtDevInfo_Tank_LevLit"
        Me.txtDevInfo_Tank_LevLit.Size = New System.Drawing.Size(157, 20)
        Me.txtDevInfo_Tank_LevLit.TabIndex = 0
        Me.txtDevInfo_Tank_LevLit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TPage_SendBoardCmd
        '
        Me.TPage_SendBoardCmd.Controls.Add(Me.Panel8)
        Me.TPage_SendBoardCmd.Location = New System.Drawing.Point(4, 22)
        Me.TPage_SendBoardCmd.Name = "TPage_SendBoardCmd"
        Me.TPage_SendBoardCmd.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_SendBoardCmd.Size = New System.Drawing.Size(259, 387)
        Me.TPage_SendBoardCmd.TabIndex = 2
        Me.TPage_SendBoardCmd.Text = "Cmd"
        Me.TPage_SendBoardCmd.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.bt_DevInfo_SendBoardCmd)
        Me.Panel8.Controls.Add(Me.txtDevInfo_CmdBoardToSend)
        Me.Panel8.Controls.Add(Me.lblDevInfo_SendBoardCmdDes)
        Me.Panel8.Location = New System.Drawing.Point(6, 6)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(238, 119)
        Me.Panel8.TabIndex = 0
        '
        'bt_DevInfo_SendBoardCmd
        '
        Me.bt_DevInfo_SendBoardCmd.Location = New System.Drawing.Point(42, 70)
        Me.bt_DevInfo_SendBoardCmd.Name = "bt_DevInfo_SendBoardCmd"
        Me.bt_DevInfo_SendBoardCmd.Size = New System.Drawing.Size(135, 22)
        Me.bt_DevInfo_SendBoardCmd.TabIndex = 198
        Me.bt_DevInfo_SendBoardCmd.Text = "Send Cmd"
        Me.bt_DevInfo_SendBoardCmd.UseVisualStyleBackColor = True
        '
        'txtDevInfo_CmdBoardToSend
        '
        Me.txtDevInfo_CmdBoardToSend.Location = New System.Drawing.Point(67, 43)
        Me.txtDevInfo_CmdBoardToSend.Name = "txtDevInfo_CmdBoardToSend"
        Me.txtDevInfo_CmdBoardToSend.Size = New System.Drawing.Size(83, 20)
        Me.txtDevInfo_CmdBoardToSend.TabIndex = 1
        Me.txtDevInfo_CmdBoardToSend.Text = "1"
        '
        'lblDevInfo_SendBoardCmdDes
        '
        Me.lblDevInfo_SendBoardCmdDes.AutoSize = True
        Me.lblDevInfo_SendBoardCmdDes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_SendBoardCmdDes.Location = New System.Drawing.Point(3, 11)
        Me.lblDevInfo_SendBoardCmdDes.Name = "lblDevInfo_SendBoardCmdDes"
        Me.lblDevInfo_SendBoardCmdDes.Size = New System.Drawing.Size(198, 13)
        Me.lblDevInfo_SendBoardCmdDes.TabIndex = 0
        Me.lblDevInfo_SendBoardCmdDes.Text = "Send command to the connected board."
        '
        'TPage_GPS_Info
        '
        Me.TPage_GPS_Info.Controls.Add(Me.Panel9)
        Me.TPage_GPS_Info.Controls.Add(Me.bt_DevInfo_ReqGPS)
        Me.TPage_GPS_Info.Location = New System.Drawing.Point(4, 22)
        Me.TPage_GPS_Info.Name = "TPage_GPS_Info"
        Me.TPage_GPS_Info.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_GPS_Info.Size = New System.Drawing.Size(259, 387)
        Me.TPage_GPS_Info.TabIndex = 3
        Me.TPage_GPS_Info.Text = "GPS"
        Me.TPage_GPS_Info.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_FW_Rev)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_FW_Rev)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_UTC_Time)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_UTC_Time)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_UTC_Date)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_UTC_Date)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_HDOP)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_HDOP)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_Altitude)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_Altitude)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_NumSat)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_NumSat)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_Latitude)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_Latitude)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_Longitude)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_Longitude)
        Me.Panel9.Controls.Add(Me.lblDevInfo_GPS_Status)
        Me.Panel9.Controls.Add(Me.txtDevInfo_GPS_Status)
        Me.Panel9.Location = New System.Drawing.Point(4, 46)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(252, 333)
        Me.Panel9.TabIndex = 199
        '
        'lblDevInfo_GPS_FW_Rev
        '
        Me.lblDevInfo_GPS_FW_Rev.AutoSize = True
        Me.lblDevInfo_GPS_FW_Rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_FW_Rev.Location = New System.Drawing.Point(2, 250)
        Me.lblDevInfo_GPS_FW_Rev.Name = "lblDevInfo_GPS_FW_Rev"
        Me.lblDevInfo_GPS_FW_Rev.Size = New System.Drawing.Size(53, 13)
        Me.lblDevInfo_GPS_FW_Rev.TabIndex = 209
        Me.lblDevInfo_GPS_FW_Rev.Text = "FW Rev"
        '
        'txtDevInfo_GPS_FW_Rev
        '
        Me.txtDevInfo_GPS_FW_Rev.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_FW_Rev.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_FW_Rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_GPS_FW_Rev.Location = New System.Drawing.Point(3, 264)
        Me.txtDevInfo_GPS_FW_Rev.Multiline = True
        Me.txtDevInfo_GPS_FW_Rev.Name = "txtDevInfo_GPS_FW_Rev"
        Me.txtDevInfo_GPS_FW_Rev.Size = New System.Drawing.Size(245, 44)
        Me.txtDevInfo_GPS_FW_Rev.TabIndex = 208
        '
        'lblDevInfo_GPS_UTC_Time
        '
        Me.lblDevInfo_GPS_UTC_Time.AutoSize = True
        Me.lblDevInfo_GPS_UTC_Time.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_UTC_Time.Location = New System.Drawing.Point(4, 210)
        Me.lblDevInfo_GPS_UTC_Time.Name = "lblDevInfo_GPS_UTC_Time"
        Me.lblDevInfo_GPS_UTC_Time.Size = New System.Drawing.Size(63, 13)
        Me.lblDevInfo_GPS_UTC_Time.TabIndex = 207
        Me.lblDevInfo_GPS_UTC_Time.Text = "UTC Time"
        '
        'txtDevInfo_GPS_UTC_Time
        '
        Me.txtDevInfo_GPS_UTC_Time.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_UTC_Time.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_UTC_Time.Location = New System.Drawing.Point(108, 206)
        Me.txtDevInfo_GPS_UTC_Time.Name = "txtDevInfo_GPS_UTC_Time"
        Me.txtDevInfo_GPS_UTC_Time.Size = New System.Drawing.Size(140, 20)
        Me.txtDevInfo_GPS_UTC_Time.TabIndex = 206
        Me.txtDevInfo_GPS_UTC_Time.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_GPS_UTC_Date
        '
        Me.lblDevInfo_GPS_UTC_Date.AutoSize = True
        Me.lblDevInfo_GPS_UTC_Date.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_UTC_Date.Location = New System.Drawing.Point(4, 184)
        Me.lblDevInfo_GPS_UTC_Date.Name = "lblDevInfo_GPS_UTC_Date"
        Me.lblDevInfo_GPS_UTC_Date.Size = New System.Drawing.Size(63, 13)
        Me.lblDevInfo_GPS_UTC_Date.TabIndex = 205
        Me.lblDevInfo_GPS_UTC_Date.Text = "UTC Date"
        '
        'txtDevInfo_GPS_UTC_Date
        '
        Me.txtDevInfo_GPS_UTC_Date.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_UTC_Date.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_UTC_Date.Location = New System.Drawing.Point(108, 180)
        Me.txtDevInfo_GPS_UTC_Date.Name = "txtDevInfo_GPS_UTC_Date"
        Me.txtDevInfo_GPS_UTC_Date.Size = New System.Drawing.Size(140, 20)
        Me.txtDevInfo_GPS_UTC_Date.TabIndex = 204
        Me.txtDevInfo_GPS_UTC_Date.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_GPS_HDOP
        '
        Me.lblDevInfo_GPS_HDOP.AutoSize = True
        Me.lblDevInfo_GPS_HDOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_HDOP.Location = New System.Drawing.Point(4, 157)
        Me.lblDevInfo_GPS_HDOP.Name = "lblDevInfo_GPS_HDOP"
        Me.lblDevInfo_GPS_HDOP.Size = New System.Drawing.Size(42, 13)
        Me.lblDevInfo_GPS_HDOP.TabIndex = 203
        Me.lblDevInfo_GPS_HDOP.Text = "HDOP"
        '
        'txtDevInfo_GPS_HDOP
        '
        Me.txtDevInfo_GPS_HDOP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_HDOP.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_HDOP.Location = New System.Drawing.Point(159, 153)
        Me.txtDevInfo_GPS_HDOP.Name = "txtDevInfo_GPS_HDOP"
        Me.txtDevInfo_GPS_HDOP.Size = New System.Drawing.Size(89, 20)
        Me.txtDevInfo_GPS_HDOP.TabIndex = 202
        Me.txtDevInfo_GPS_HDOP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_GPS_Altitude
        '
        Me.lblDevInfo_GPS_Altitude.AutoSize = True
        Me.lblDevInfo_GPS_Altitude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_Altitude.Location = New System.Drawing.Point(4, 130)
        Me.lblDevInfo_GPS_Altitude.Name = "lblDevInfo_GPS_Altitude"
        Me.lblDevInfo_GPS_Altitude.Size = New System.Drawing.Size(50, 13)
        Me.lblDevInfo_GPS_Altitude.TabIndex = 201
        Me.lblDevInfo_GPS_Altitude.Text = "Altitude"
        '
        'txtDevInfo_GPS_Altitude
        '
        Me.txtDevInfo_GPS_Altitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_Altitude.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_Altitude.Location = New System.Drawing.Point(159, 126)
        Me.txtDevInfo_GPS_Altitude.Name = "txtDevInfo_GPS_Altitude"
        Me.txtDevInfo_GPS_Altitude.Size = New System.Drawing.Size(89, 20)
        Me.txtDevInfo_GPS_Altitude.TabIndex = 200
        Me.txtDevInfo_GPS_Altitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_GPS_NumSat
        '
        Me.lblDevInfo_GPS_NumSat.AutoSize = True
        Me.lblDevInfo_GPS_NumSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_NumSat.Location = New System.Drawing.Point(4, 103)
        Me.lblDevInfo_GPS_NumSat.Name = "lblDevInfo_GPS_NumSat"
        Me.lblDevInfo_GPS_NumSat.Size = New System.Drawing.Size(59, 13)
        Me.lblDevInfo_GPS_NumSat.TabIndex = 199
        Me.lblDevInfo_GPS_NumSat.Text = "Num.Sat."
        '
        'txtDevInfo_GPS_NumSat
        '
        Me.txtDevInfo_GPS_NumSat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_NumSat.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_NumSat.Location = New System.Drawing.Point(159, 99)
        Me.txtDevInfo_GPS_NumSat.Name = "txtDevInfo_GPS_NumSat"
        Me.txtDevInfo_GPS_NumSat.Size = New System.Drawing.Size(89, 20)
        Me.txtDevInfo_GPS_NumSat.TabIndex = 198
        Me.txtDevInfo_GPS_NumSat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_GPS_Latitude
        '
        Me.lblDevInfo_GPS_Latitude.AutoSize = True
        Me.lblDevInfo_GPS_Latitude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_Latitude.Location = New System.Drawing.Point(3, 47)
        Me.lblDevInfo_GPS_Latitude.Name = "lblDevInfo_GPS_Latitude"
        Me.lblDevInfo_GPS_Latitude.Size = New System.Drawing.Size(53, 13)
        Me.lblDevInfo_GPS_Latitude.TabIndex = 197
        Me.lblDevInfo_GPS_Latitude.Text = "Latitude"
        '
        'txtDevInfo_GPS_Latitude
        '
        Me.txtDevInfo_GPS_Latitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_Latitude.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_Latitude.Location = New System.Drawing.Point(73, 43)
        Me.txtDevInfo_GPS_Latitude.Name = "txtDevInfo_GPS_Latitude"
        Me.txtDevInfo_GPS_Latitude.Size = New System.Drawing.Size(174, 20)
        Me.txtDevInfo_GPS_Latitude.TabIndex = 196
        Me.txtDevInfo_GPS_Latitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_GPS_Longitude
        '
        Me.lblDevInfo_GPS_Longitude.AutoSize = True
        Me.lblDevInfo_GPS_Longitude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_Longitude.Location = New System.Drawing.Point(4, 76)
        Me.lblDevInfo_GPS_Longitude.Name = "lblDevInfo_GPS_Longitude"
        Me.lblDevInfo_GPS_Longitude.Size = New System.Drawing.Size(63, 13)
        Me.lblDevInfo_GPS_Longitude.TabIndex = 195
        Me.lblDevInfo_GPS_Longitude.Text = "Longitude"
        '
        'txtDevInfo_GPS_Longitude
        '
        Me.txtDevInfo_GPS_Longitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_Longitude.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_Longitude.Location = New System.Drawing.Point(73, 72)
        Me.txtDevInfo_GPS_Longitude.Name = "txtDevInfo_GPS_Longitude"
        Me.txtDevInfo_GPS_Longitude.Size = New System.Drawing.Size(175, 20)
        Me.txtDevInfo_GPS_Longitude.TabIndex = 194
        Me.txtDevInfo_GPS_Longitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDevInfo_GPS_Status
        '
        Me.lblDevInfo_GPS_Status.AutoSize = True
        Me.lblDevInfo_GPS_Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GPS_Status.Location = New System.Drawing.Point(3, 20)
        Me.lblDevInfo_GPS_Status.Name = "lblDevInfo_GPS_Status"
        Me.lblDevInfo_GPS_Status.Size = New System.Drawing.Size(43, 13)
        Me.lblDevInfo_GPS_Status.TabIndex = 193
        Me.lblDevInfo_GPS_Status.Text = "Status"
        '
        'txtDevInfo_GPS_Status
        '
        Me.txtDevInfo_GPS_Status.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_GPS_Status.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtDevInfo_GPS_Status.Location = New System.Drawing.Point(73, 16)
        Me.txtDevInfo_GPS_Status.Name = "txtDevInfo_GPS_Status"
        Me.txtDevInfo_GPS_Status.Size = New System.Drawing.Size(174, 20)
        Me.txtDevInfo_GPS_Status.TabIndex = 192
        Me.txtDevInfo_GPS_Status.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bt_DevInfo_ReqGPS
        '
        Me.bt_DevInfo_ReqGPS.Location = New System.Drawing.Point(55, 18)
        Me.bt_DevInfo_ReqGPS.Name = "bt_DevInfo_ReqGPS"
        Me.bt_DevInfo_ReqGPS.Size = New System.Drawing.Size(135, 22)
        Me.bt_DevInfo_ReqGPS.TabIndex = 198
        Me.bt_DevInfo_ReqGPS.Text = "GPS Info Request"
        Me.bt_DevInfo_ReqGPS.UseVisualStyleBackColor = True
        '
        'TP_AuxData
        '
        Me.TP_AuxData.Controls.Add(Me.Panel_DevInfo_AuxData3)
        Me.TP_AuxData.Controls.Add(Me.Panel_DevInfo_AuxData2)
        Me.TP_AuxData.Controls.Add(Me.bt_DevInfo_ReqAuxData)
        Me.TP_AuxData.Controls.Add(Me.Panel_DevInfo_AuxData1)
        Me.TP_AuxData.Location = New System.Drawing.Point(4, 22)
        Me.TP_AuxData.Name = "TP_AuxData"
        Me.TP_AuxData.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_AuxData.Size = New System.Drawing.Size(259, 387)
        Me.TP_AuxData.TabIndex = 4
        Me.TP_AuxData.Text = "Aux"
        Me.TP_AuxData.UseVisualStyleBackColor = True
        '
        'Panel_DevInfo_AuxData3
        '
        Me.Panel_DevInfo_AuxData3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_DevInfo_AuxData3.Controls.Add(Me.Pic_Led_Aux_Data_Valid_3)
        Me.Panel_DevInfo_AuxData3.Controls.Add(Me.lblDevInfo_AuxData3_Valid)
        Me.Panel_DevInfo_AuxData3.Controls.Add(Me.lblDevInfo_AuxData3)
        Me.Panel_DevInfo_AuxData3.Controls.Add(Me.lblDevInfo_AuxData3_Val)
        Me.Panel_DevInfo_AuxData3.Controls.Add(Me.txtDevInfo_AuxData3_Val)
        Me.Panel_DevInfo_AuxData3.Location = New System.Drawing.Point(6, 195)
        Me.Panel_DevInfo_AuxData3.Name = "Panel_DevInfo_AuxData3"
        Me.Panel_DevInfo_AuxData3.Size = New System.Drawing.Size(244, 66)
        Me.Panel_DevInfo_AuxData3.TabIndex = 200
        '
        'Pic_Led_Aux_Data_Valid_3
        '
        Me.Pic_Led_Aux_Data_Valid_3.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Aux_Data_Valid_3.Location = New System.Drawing.Point(98, 48)
        Me.Pic_Led_Aux_Data_Valid_3.Name = "Pic_Led_Aux_Data_Valid_3"
        Me.Pic_Led_Aux_Data_Valid_3.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_Aux_Data_Valid_3.TabIndex = 205
        Me.Pic_Led_Aux_Data_Valid_3.TabStop = False
        '
        'lblDevInfo_AuxData3_Valid
        '
        Me.lblDevInfo_AuxData3_Valid.AutoSize = True
        Me.lblDevInfo_AuxData3_Valid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData3_Valid.Location = New System.Drawing.Point(22, 47)
        Me.lblDevInfo_AuxData3_Valid.Name = "lblDevInfo_AuxData3_Valid"
        Me.lblDevInfo_AuxData3_Valid.Size = New System.Drawing.Size(70, 13)
        Me.lblDevInfo_AuxData3_Valid.TabIndex = 204
        Me.lblDevInfo_AuxData3_Valid.Text = "Valid / Valido"
        '
        'lblDevInfo_AuxData3
        '
        Me.lblDevInfo_AuxData3.AutoSize = True
        Me.lblDevInfo_AuxData3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData3.Location = New System.Drawing.Point(4, 5)
        Me.lblDevInfo_AuxData3.Name = "lblDevInfo_AuxData3"
        Me.lblDevInfo_AuxData3.Size = New System.Drawing.Size(176, 13)
        Me.lblDevInfo_AuxData3.TabIndex = 199
        Me.lblDevInfo_AuxData3.Text = "Aux Data 3 / Dato ausiliario 3"
        '
        'lblDevInfo_AuxData3_Val
        '
        Me.lblDevInfo_AuxData3_Val.AutoSize = True
        Me.lblDevInfo_AuxData3_Val.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData3_Val.Location = New System.Drawing.Point(13, 26)
        Me.lblDevInfo_AuxData3_Val.Name = "lblDevInfo_AuxData3_Val"
        Me.lblDevInfo_AuxData3_Val.Size = New System.Drawing.Size(75, 13)
        Me.lblDevInfo_AuxData3_Val.TabIndex = 197
        Me.lblDevInfo_AuxData3_Val.Text = "Value / Valore"
        '
        'txtDevInfo_AuxData3_Val
        '
        Me.txtDevInfo_AuxData3_Val.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_AuxData3_Val.Location = New System.Drawing.Point(98, 23)
        Me.txtDevInfo_AuxData3_Val.Name = "txtDevInfo_AuxData3_Val"
        Me.txtDevInfo_AuxData3_Val.Size = New System.Drawing.Size(136, 20)
        Me.txtDevInfo_AuxData3_Val.TabIndex = 196
        Me.txtDevInfo_AuxData3_Val.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel_DevInfo_AuxData2
        '
        Me.Panel_DevInfo_AuxData2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_DevInfo_AuxData2.Controls.Add(Me.Pic_Led_Aux_Data_Valid_2)
        Me.Panel_DevInfo_AuxData2.Controls.Add(Me.lblDevInfo_AuxData2_Valid)
        Me.Panel_DevInfo_AuxData2.Controls.Add(Me.lblDevInfo_AuxData2)
        Me.Panel_DevInfo_AuxData2.Controls.Add(Me.lblDevInfo_AuxData2_Val)
        Me.Panel_DevInfo_AuxData2.Controls.Add(Me.txtDevInfo_AuxData2_Val)
        Me.Panel_DevInfo_AuxData2.Location = New System.Drawing.Point(6, 114)
        Me.Panel_DevInfo_AuxData2.Name = "Panel_DevInfo_AuxData2"
        Me.Panel_DevInfo_AuxData2.Size = New System.Drawing.Size(244, 66)
        Me.Panel_DevInfo_AuxData2.TabIndex = 199
        '
        'Pic_Led_Aux_Data_Valid_2
        '
        Me.Pic_Led_Aux_Data_Valid_2.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Aux_Data_Valid_2.Location = New System.Drawing.Point(98, 47)
        Me.Pic_Led_Aux_Data_Valid_2.Name = "Pic_Led_Aux_Data_Valid_2"

    End Sub
End Class
