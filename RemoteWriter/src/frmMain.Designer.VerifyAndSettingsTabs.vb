Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.chkSimulateFlashErase.AutoSize = True
        Me.chkSimulateFlashErase.Location = New System.Drawing.Point(254, 149)
        Me.chkSimulateFlashErase.Name = "chkSimulateFlashErase"
        Me.chkSimulateFlashErase.Size = New System.Drawing.Size(83, 19)
        Me.chkSimulateFlashErase.TabIndex = 178
        Me.chkSimulateFlashErase.Text = "Simulate"
        Me.chkSimulateFlashErase.UseVisualStyleBackColor = True
        Me.chkSimulateFlashErase.Visible = False
        '
        'ProgressBar_FlashErase
        '
        Me.ProgressBar_FlashErase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar_FlashErase.Location = New System.Drawing.Point(342, 149)
        Me.ProgressBar_FlashErase.Name = "ProgressBar_FlashErase"
        Me.ProgressBar_FlashErase.Size = New System.Drawing.Size(155, 16)
        Me.ProgressBar_FlashErase.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar_FlashErase.TabIndex = 177
        '
        'lblCheckFlashErase
        '
        Me.lblCheckFlashErase.AutoSize = True
        Me.lblCheckFlashErase.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckFlashErase.Location = New System.Drawing.Point(28, 149)
        Me.lblCheckFlashErase.Name = "lblCheckFlashErase"
        Me.lblCheckFlashErase.Size = New System.Drawing.Size(210, 18)
        Me.lblCheckFlashErase.TabIndex = 176
        Me.lblCheckFlashErase.Text = "Erase Mass Storage Memory"
        '
        'lblTransferCnt
        '
        Me.lblTransferCnt.AutoSize = True
        Me.lblTransferCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferCnt.Location = New System.Drawing.Point(223, 220)
        Me.lblTransferCnt.Name = "lblTransferCnt"
        Me.lblTransferCnt.Size = New System.Drawing.Size(50, 13)
        Me.lblTransferCnt.TabIndex = 175
        Me.lblTransferCnt.Text = "0 / 0"
        '
        'btReset
        '
        Me.btReset.Enabled = False
        Me.btReset.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReset.ForeColor = System.Drawing.Color.Navy
        Me.btReset.Location = New System.Drawing.Point(10, 418)
        Me.btReset.Name = "btReset"
        Me.btReset.Size = New System.Drawing.Size(74, 36)
        Me.btReset.TabIndex = 174
        Me.btReset.Text = "Reset"
        Me.btReset.UseVisualStyleBackColor = True
        '
        'btStop
        '
        Me.btStop.Enabled = False
        Me.btStop.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btStop.ForeColor = System.Drawing.Color.Navy
        Me.btStop.Location = New System.Drawing.Point(87, 354)
        Me.btStop.Name = "btStop"
        Me.btStop.Size = New System.Drawing.Size(65, 58)
        Me.btStop.TabIndex = 173
        Me.btStop.Text = "■ Stop"
        Me.btStop.UseVisualStyleBackColor = True
        '
        'lblStatusReconnect
        '
        Me.lblStatusReconnect.AutoSize = True
        Me.lblStatusReconnect.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusReconnect.Location = New System.Drawing.Point(28, 320)
        Me.lblStatusReconnect.Name = "lblStatusReconnect"
        Me.lblStatusReconnect.Size = New System.Drawing.Size(85, 18)
        Me.lblStatusReconnect.TabIndex = 172
        Me.lblStatusReconnect.Text = "Reconnect"
        '
        'lblStateWait1
        '
        Me.lblStateWait1.AutoSize = True
        Me.lblStateWait1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStateWait1.Location = New System.Drawing.Point(29, 280)
        Me.lblStateWait1.Name = "lblStateWait1"
        Me.lblStateWait1.Size = New System.Drawing.Size(116, 18)
        Me.lblStateWait1.TabIndex = 171
        Me.lblStateWait1.Text = "Wait for Update"
        '
        'lblTransfer
        '
        Me.lblTransfer.AutoSize = True
        Me.lblTransfer.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransfer.Location = New System.Drawing.Point(28, 182)
        Me.lblTransfer.Name = "lblTransfer"
        Me.lblTransfer.Size = New System.Drawing.Size(137, 18)
        Me.lblTransfer.TabIndex = 170
        Me.lblTransfer.Text = "Firmware Transfer"
        '
        'lblCheckConnect
        '
        Me.lblCheckConnect.AutoSize = True
        Me.lblCheckConnect.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckConnect.Location = New System.Drawing.Point(28, 88)
        Me.lblCheckConnect.Name = "lblCheckConnect"
        Me.lblCheckConnect.Size = New System.Drawing.Size(68, 18)
        Me.lblCheckConnect.TabIndex = 169
        Me.lblCheckConnect.Text = "Connect"
        '
        'lblCheckReadFile
        '
        Me.lblCheckReadFile.AutoSize = True
        Me.lblCheckReadFile.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckReadFile.Location = New System.Drawing.Point(31, 42)
        Me.lblCheckReadFile.Name = "lblCheckReadFile"
        Me.lblCheckReadFile.Size = New System.Drawing.Size(75, 18)
        Me.lblCheckReadFile.TabIndex = 168
        Me.lblCheckReadFile.Text = "Read File"
        '
        'ProgressBarTransfer
        '
        Me.ProgressBarTransfer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBarTransfer.Location = New System.Drawing.Point(32, 201)
        Me.ProgressBarTransfer.Name = "ProgressBarTransfer"
        Me.ProgressBarTransfer.Size = New System.Drawing.Size(465, 17)
        Me.ProgressBarTransfer.TabIndex = 166
        '
        'btStart
        '
        Me.btStart.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btStart.ForeColor = System.Drawing.Color.Navy
        Me.btStart.Location = New System.Drawing.Point(10, 354)
        Me.btStart.Name = "btStart"
        Me.btStart.Size = New System.Drawing.Size(74, 58)
        Me.btStart.TabIndex = 164
        Me.btStart.Text = "► Start"
        Me.btStart.UseVisualStyleBackColor = True
        '
        'TPage_FW_Verify
        '
        Me.TPage_FW_Verify.Controls.Add(Me.Panel6)
        Me.TPage_FW_Verify.Location = New System.Drawing.Point(4, 44)
        Me.TPage_FW_Verify.Name = "TPage_FW_Verify"
        Me.TPage_FW_Verify.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_FW_Verify.Size = New System.Drawing.Size(510, 495)
        Me.TPage_FW_Verify.TabIndex = 1
        Me.TPage_FW_Verify.Text = "Flash Verify"
        Me.TPage_FW_Verify.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel6.Controls.Add(Me.Pic_Led_Verify_ReadAndVerify)
        Me.Panel6.Controls.Add(Me.Pic_Led_Verify_Connect)
        Me.Panel6.Controls.Add(Me.Pic_Led_Verify_ReadFile)
        Me.Panel6.Controls.Add(Me.GroupBox1)
        Me.Panel6.Controls.Add(Me.Panel_Verify_Result)
        Me.Panel6.Controls.Add(Me.GBox_VerifyOptions)
        Me.Panel6.Controls.Add(Me.lblVerify_PacketCntDes)
        Me.Panel6.Controls.Add(Me.lblVerify_ElapsedTimeVal)
        Me.Panel6.Controls.Add(Me.lblVerify_ElapsedTimeDes)
        Me.Panel6.Controls.Add(Me.btStopVerify)
        Me.Panel6.Controls.Add(Me.lblVerifyPacketCnt)
        Me.Panel6.Controls.Add(Me.ProgressBar_Verify)
        Me.Panel6.Controls.Add(Me.lblVerify_ReadVerify)
        Me.Panel6.Controls.Add(Me.btVerify)
        Me.Panel6.Controls.Add(Me.lblVerify_Connect)
        Me.Panel6.Controls.Add(Me.lblVerify_ReadFile)
        Me.Panel6.Controls.Add(Me.lblFlashVerify)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(3, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(504, 489)
        Me.Panel6.TabIndex = 0
        '
        'Pic_Led_Verify_ReadAndVerify
        '
        Me.Pic_Led_Verify_ReadAndVerify.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Verify_ReadAndVerify.Location = New System.Drawing.Point(23, 139)
        Me.Pic_Led_Verify_ReadAndVerify.Name = "Pic_Led_Verify_ReadAndVerify"
        Me.Pic_Led_Verify_ReadAndVerify.Size = New System.Drawing.Size(15, 15)
        Me.Pic_Led_Verify_ReadAndVerify.TabIndex = 205
        Me.Pic_Led_Verify_ReadAndVerify.TabStop = False
        '
        'Pic_Led_Verify_Connect
        '
        Me.Pic_Led_Verify_Connect.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Verify_Connect.Location = New System.Drawing.Point(23, 107)
        Me.Pic_Led_Verify_Connect.Name = "Pic_Led_Verify_Connect"
        Me.Pic_Led_Verify_Connect.Size = New System.Drawing.Size(15, 15)
        Me.Pic_Led_Verify_Connect.TabIndex = 204
        Me.Pic_Led_Verify_Connect.TabStop = False
        '
        'Pic_Led_Verify_ReadFile
        '
        Me.Pic_Led_Verify_ReadFile.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Verify_ReadFile.Location = New System.Drawing.Point(23, 76)
        Me.Pic_Led_Verify_ReadFile.Name = "Pic_Led_Verify_ReadFile"
        Me.Pic_Led_Verify_ReadFile.Size = New System.Drawing.Size(15, 15)
        Me.Pic_Led_Verify_ReadFile.TabIndex = 203
        Me.Pic_Led_Verify_ReadFile.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_FW_Compatib_2)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.txt_FW_Compatib_1)
        Me.GroupBox1.Controls.Add(Me.bt_Verify_FW_Compatibility)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(46, 398)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(227, 88)
        Me.GroupBox1.TabIndex = 202
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "FW_Compatibility"
        '
        'txt_FW_Compatib_2
        '
        Me.txt_FW_Compatib_2.Location = New System.Drawing.Point(149, 55)
        Me.txt_FW_Compatib_2.Name = "txt_FW_Compatib_2"
        Me.txt_FW_Compatib_2.Size = New System.Drawing.Size(47, 21)
        Me.txt_FW_Compatib_2.TabIndex = 204
        Me.txt_FW_Compatib_2.Text = "353"
        Me.txt_FW_Compatib_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(146, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 15)
        Me.Label13.TabIndex = 203
        Me.Label13.Text = "FW Code"
        '
        'txt_FW_Compatib_1
        '
        Me.txt_FW_Compatib_1.Location = New System.Drawing.Point(149, 32)
        Me.txt_FW_Compatib_1.Name = "txt_FW_Compatib_1"
        Me.txt_FW_Compatib_1.Size = New System.Drawing.Size(47, 21)
        Me.txt_FW_Compatib_1.TabIndex = 202
        Me.txt_FW_Compatib_1.Text = "231"
        Me.txt_FW_Compatib_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bt_Verify_FW_Compatibility
        '
        Me.bt_Verify_FW_Compatibility.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_Verify_FW_Compatibility.ForeColor = System.Drawing.Color.Navy
        Me.bt_Verify_FW_Compatibility.Location = New System.Drawing.Point(9, 31)
        Me.bt_Verify_FW_Compatibility.Name = "bt_Verify_FW_Compatibility"
        Me.bt_Verify_FW_Compatibility.Size = New System.Drawing.Size(112, 50)
        Me.bt_Verify_FW_Compatibility.TabIndex = 201
        Me.bt_Verify_FW_Compatibility.Text = "Verify FW Compatibility"
        Me.bt_Verify_FW_Compatibility.UseVisualStyleBackColor = True
        '
        'Panel_Verify_Result
        '
        Me.Panel_Verify_Result.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_Verify_Result.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_Verify_Result.Controls.Add(Me.lblVerify_Packet_ErrCntDes)
        Me.Panel_Verify_Result.Controls.Add(Me.lblVerify_Packet_OKCntDes)
        Me.Panel_Verify_Result.Controls.Add(Me.lblVerifyPacket_Err_Cnt)
        Me.Panel_Verify_Result.Controls.Add(Me.lblVerifyPacket_OK_Cnt)
        Me.Panel_Verify_Result.Location = New System.Drawing.Point(341, 114)
        Me.Panel_Verify_Result.Name = "Panel_Verify_Result"
        Me.Panel_Verify_Result.Size = New System.Drawing.Size(156, 67)
        Me.Panel_Verify_Result.TabIndex = 114
        '
        'lblVerify_Packet_ErrCntDes
        '
        Me.lblVerify_Packet_ErrCntDes.AutoSize = True
        Me.lblVerify_Packet_ErrCntDes.Location = New System.Drawing.Point(4, 36)
        Me.lblVerify_Packet_ErrCntDes.Name = "lblVerify_Packet_ErrCntDes"
        Me.lblVerify_Packet_ErrCntDes.Size = New System.Drawing.Size(88, 15)
        Me.lblVerify_Packet_ErrCntDes.TabIndex = 197
        Me.lblVerify_Packet_ErrCntDes.Text = "Packets Err :"
        '
        'lblVerify_Packet_OKCntDes
        '
        Me.lblVerify_Packet_OKCntDes.AutoSize = True
        Me.lblVerify_Packet_OKCntDes.Location = New System.Drawing.Point(4, 8)
        Me.lblVerify_Packet_OKCntDes.Name = "lblVerify_Packet_OKCntDes"
        Me.lblVerify_Packet_OKCntDes.Size = New System.Drawing.Size(88, 15)
        Me.lblVerify_Packet_OKCntDes.TabIndex = 196
        Me.lblVerify_Packet_OKCntDes.Text = "Packets OK :"
        '
        'lblVerifyPacket_Err_Cnt
        '
        Me.lblVerifyPacket_Err_Cnt.AutoSize = True
        Me.lblVerifyPacket_Err_Cnt.Location = New System.Drawing.Point(97, 38)
        Me.lblVerifyPacket_Err_Cnt.Name = "lblVerifyPacket_Err_Cnt"
        Me.lblVerifyPacket_Err_Cnt.Size = New System.Drawing.Size(15, 15)
        Me.lblVerifyPacket_Err_Cnt.TabIndex = 1
        Me.lblVerifyPacket_Err_Cnt.Text = "0"
        '
        'lblVerifyPacket_OK_Cnt
        '
        Me.lblVerifyPacket_OK_Cnt.AutoSize = True
        Me.lblVerifyPacket_OK_Cnt.Location = New System.Drawing.Point(97, 10)
        Me.lblVerifyPacket_OK_Cnt.Name = "lblVerifyPacket_OK_Cnt"
        Me.lblVerifyPacket_OK_Cnt.Size = New System.Drawing.Size(15, 15)
        Me.lblVerifyPacket_OK_Cnt.TabIndex = 0
        Me.lblVerifyPacket_OK_Cnt.Text = "0"
        '
        'GBox_VerifyOptions
        '
        Me.GBox_VerifyOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBox_VerifyOptions.Controls.Add(Me.txtVerify_StartFrom)
        Me.GBox_VerifyOptions.Controls.Add(Me.lblVerify_StartFrom)
        Me.GBox_VerifyOptions.Controls.Add(Me.chkVerifyContinueOnErrors)
        Me.GBox_VerifyOptions.Location = New System.Drawing.Point(329, 34)
        Me.GBox_VerifyOptions.Name = "GBox_VerifyOptions"
        Me.GBox_VerifyOptions.Size = New System.Drawing.Size(172, 94)
        Me.GBox_VerifyOptions.TabIndex = 199
        Me.GBox_VerifyOptions.TabStop = False
        Me.GBox_VerifyOptions.Text = "Options"
        '
        'txtVerify_StartFrom
        '
        Me.txtVerify_StartFrom.Location = New System.Drawing.Point(115, 23)
        Me.txtVerify_StartFrom.Name = "txtVerify_StartFrom"
        Me.txtVerify_StartFrom.Size = New System.Drawing.Size(47, 21)
        Me.txtVerify_StartFrom.TabIndex = 198
        Me.txtVerify_StartFrom.Text = "1"
        Me.txtVerify_StartFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVerify_StartFrom
        '
        Me.lblVerify_StartFrom.AutoSize = True
        Me.lblVerify_StartFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerify_StartFrom.Location = New System.Drawing.Point(3, 27)
        Me.lblVerify_StartFrom.Name = "lblVerify_StartFrom"
        Me.lblVerify_StartFrom.Size = New System.Drawing.Size(106, 15)
        Me.lblVerify_StartFrom.TabIndex = 197
        Me.lblVerify_StartFrom.Text = "Start from Packet :"
        '
        'chkVerifyContinueOnErrors
        '
        Me.chkVerifyContinueOnErrors.AutoSize = True
        Me.chkVerifyContinueOnErrors.Location = New System.Drawing.Point(9, 64)
        Me.chkVerifyContinueOnErrors.Name = "chkVerifyContinueOnErrors"
        Me.chkVerifyContinueOnErrors.Size = New System.Drawing.Size(145, 19)
        Me.chkVerifyContinueOnErrors.TabIndex = 196
        Me.chkVerifyContinueOnErrors.Text = "Continue on errors"
        Me.chkVerifyContinueOnErrors.UseVisualStyleBackColor = True
        '
        'lblVerify_PacketCntDes
        '
        Me.lblVerify_PacketCntDes.AutoSize = True
        Me.lblVerify_PacketCntDes.Location = New System.Drawing.Point(43, 199)
        Me.lblVerify_PacketCntDes.Name = "lblVerify_PacketCntDes"
        Me.lblVerify_PacketCntDes.Size = New System.Drawing.Size(65, 15)
        Me.lblVerify_PacketCntDes.TabIndex = 195
        Me.lblVerify_PacketCntDes.Text = "Packets :"
        '
        'lblVerify_ElapsedTimeVal
        '
        Me.lblVerify_ElapsedTimeVal.AutoSize = True
        Me.lblVerify_ElapsedTimeVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerify_ElapsedTimeVal.Location = New System.Drawing.Point(154, 228)
        Me.lblVerify_ElapsedTimeVal.Name = "lblVerify_ElapsedTimeVal"
        Me.lblVerify_ElapsedTimeVal.Size = New System.Drawing.Size(15, 15)
        Me.lblVerify_ElapsedTimeVal.TabIndex = 194
        Me.lblVerify_ElapsedTimeVal.Text = "0"
        '
        'lblVerify_ElapsedTimeDes
        '
        Me.lblVerify_ElapsedTimeDes.AutoSize = True
        Me.lblVerify_ElapsedTimeDes.Location = New System.Drawing.Point(43, 226)
        Me.lblVerify_ElapsedTimeDes.Name = "lblVerify_ElapsedTimeDes"
        Me.lblVerify_ElapsedTimeDes.Size = New System.Drawing.Size(103, 15)
        Me.lblVerify_ElapsedTimeDes.TabIndex = 193
        Me.lblVerify_ElapsedTimeDes.Text = "Elapsed Time :"
        '
        'btStopVerify
        '
        Me.btStopVerify.Enabled = False
        Me.btStopVerify.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btStopVerify.ForeColor = System.Drawing.Color.Navy
        Me.btStopVerify.Location = New System.Drawing.Point(127, 292)
        Me.btStopVerify.Name = "btStopVerify"
        Me.btStopVerify.Size = New System.Drawing.Size(76, 52)
        Me.btStopVerify.TabIndex = 192
        Me.btStopVerify.Text = "Stop Verify"
        Me.btStopVerify.UseVisualStyleBackColor = True
        '
        'lblVerifyPacketCnt
        '
        Me.lblVerifyPacketCnt.AutoSize = True
        Me.lblVerifyPacketCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerifyPacketCnt.Location = New System.Drawing.Point(155, 203)
        Me.lblVerifyPacketCnt.Name = "lblVerifyPacketCnt"
        Me.lblVerifyPacketCnt.Size = New System.Drawing.Size(50, 13)
        Me.lblVerifyPacketCnt.TabIndex = 191
        Me.lblVerifyPacketCnt.Text = "0 / 0"
        '
        'ProgressBar_Verify
        '
        Me.ProgressBar_Verify.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar_Verify.Location = New System.Drawing.Point(46, 168)
        Me.ProgressBar_Verify.Name = "ProgressBar_Verify"
        Me.ProgressBar_Verify.Size = New System.Drawing.Size(451, 18)
        Me.ProgressBar_Verify.TabIndex = 190
        '
        'lblVerify_ReadVerify
        '
        Me.lblVerify_ReadVerify.AutoSize = True
        Me.lblVerify_ReadVerify.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerify_ReadVerify.Location = New System.Drawing.Point(43, 137)
        Me.lblVerify_ReadVerify.Name = "lblVerify_ReadVerify"
        Me.lblVerify_ReadVerify.Size = New System.Drawing.Size(160, 16)
        Me.lblVerify_ReadVerify.TabIndex = 189
        Me.lblVerify_ReadVerify.Text = "Read and verify Flash"
        '
        'btVerify
        '
        Me.btVerify.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btVerify.ForeColor = System.Drawing.Color.Navy
        Me.btVerify.Location = New System.Drawing.Point(46, 292)
        Me.btVerify.Name = "btVerify"
        Me.btVerify.Size = New System.Drawing.Size(73, 52)
        Me.btVerify.TabIndex = 188
        Me.btVerify.Text = "Start Verify"
        Me.btVerify.UseVisualStyleBackColor = True
        '
        'lblVerify_Connect
        '
        Me.lblVerify_Connect.AutoSize = True
        Me.lblVerify_Connect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerify_Connect.Location = New System.Drawing.Point(43, 105)
        Me.lblVerify_Connect.Name = "lblVerify_Connect"
        Me.lblVerify_Connect.Size = New System.Drawing.Size(64, 16)
        Me.lblVerify_Connect.TabIndex = 186
        Me.lblVerify_Connect.Text = "Connect"
        '
        'lblVerify_ReadFile
        '
        Me.lblVerify_ReadFile.AutoSize = True
        Me.lblVerify_ReadFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerify_ReadFile.Location = New System.Drawing.Point(43, 76)
        Me.lblVerify_ReadFile.Name = "lblVerify_ReadFile"
        Me.lblVerify_ReadFile.Size = New System.Drawing.Size(76, 16)
        Me.lblVerify_ReadFile.TabIndex = 185
        Me.lblVerify_ReadFile.Text = "Read File"
        '
        'lblFlashVerify
        '
        Me.lblFlashVerify.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFlashVerify.BackColor = System.Drawing.Color.Black
        Me.lblFlashVerify.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlashVerify.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlashVerify.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblFlashVerify.Location = New System.Drawing.Point(0, 0)
        Me.lblFlashVerify.Name = "lblFlashVerify"
        Me.lblFlashVerify.Size = New System.Drawing.Size(501, 31)
        Me.lblFlashVerify.TabIndex = 184
        Me.lblFlashVerify.Text = "Mass Storage Flash Verify"
        Me.lblFlashVerify.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TPage_Communication
        '
        Me.TPage_Communication.Controls.Add(Me.Panel_TryChr)
        Me.TPage_Communication.Controls.Add(Me.btSaveInterfaceSettings)
        Me.TPage_Communication.Controls.Add(Me.Panel_Interface)
        Me.TPage_Communication.Controls.Add(Me.Panel3)
        Me.TPage_Communication.Location = New System.Drawing.Point(4, 44)
        Me.TPage_Communication.Name = "TPage_Communication"
        Me.TPage_Communication.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_Communication.Size = New System.Drawing.Size(510, 495)
        Me.TPage_Communication.TabIndex = 2
        Me.TPage_Communication.Text = "Communication"
        Me.TPage_Communication.UseVisualStyleBackColor = True
        '
        'Panel_TryChr
        '
        Me.Panel_TryChr.Controls.Add(Me.txtTryChr1)
        Me.Panel_TryChr.Controls.Add(Me.Label6)
        Me.Panel_TryChr.Controls.Add(Me.txtTryChr_Num)
        Me.Panel_TryChr.Controls.Add(Me.txtTryConvertToChar)
        Me.Panel_TryChr.Controls.Add(Me.btTryChr)
        Me.Panel_TryChr.Controls.Add(Me.Label5)
        Me.Panel_TryChr.Controls.Add(Me.Label4)
        Me.Panel_TryChr.Controls.Add(Me.txtTryChrW)
        Me.Panel_TryChr.Location = New System.Drawing.Point(15, 395)
        Me.Panel_TryChr.Name = "Panel_TryChr"
        Me.Panel_TryChr.Size = New System.Drawing.Size(490, 74)
        Me.Panel_TryChr.TabIndex = 203
        Me.Panel_TryChr.Visible = False
        '
        'txtTryChr1
        '
        Me.txtTryChr1.Location = New System.Drawing.Point(190, 3)
        Me.txtTryChr1.Name = "txtTryChr1"
        Me.txtTryChr1.Size = New System.Drawing.Size(86, 21)
        Me.txtTryChr1.TabIndex = 197
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(160, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 15)
        Me.Label6.TabIndex = 202
        Me.Label6.Text = "Convert.ToChar"
        '
        'txtTryChr_Num
        '
        Me.txtTryChr_Num.Location = New System.Drawing.Point(9, 3)
        Me.txtTryChr_Num.Name = "txtTryChr_Num"
        Me.txtTryChr_Num.Size = New System.Drawing.Size(54, 21)
        Me.txtTryChr_Num.TabIndex = 195
        Me.txtTryChr_Num.Text = "128"
        Me.txtTryChr_Num.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTryConvertToChar
        '
        Me.txtTryConvertToChar.Location = New System.Drawing.Point(267, 28)
        Me.txtTryConvertToChar.Name = "txtTryConvertToChar"
        Me.txtTryConvertToChar.Size = New System.Drawing.Size(86, 21)
        Me.txtTryConvertToChar.TabIndex = 201
        '
        'btTryChr
        '
        Me.btTryChr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btTryChr.Location = New System.Drawing.Point(71, 3)
        Me.btTryChr.Name = "btTryChr"
        Me.btTryChr.Size = New System.Drawing.Size(77, 21)
        Me.btTryChr.TabIndex = 196
        Me.btTryChr.Text = "Convert"
        Me.btTryChr.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(296, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 15)
        Me.Label5.TabIndex = 114
        Me.Label5.Text = "chrW"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(160, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 15)
        Me.Label4.TabIndex = 198
        Me.Label4.Text = "chr"
        '
        'txtTryChrW
        '
        Me.txtTryChrW.Location = New System.Drawing.Point(337, 4)
        Me.txtTryChrW.Name = "txtTryChrW"
        Me.txtTryChrW.Size = New System.Drawing.Size(82, 21)
        Me.txtTryChrW.TabIndex = 199
        '
        'btSaveInterfaceSettings
        '
        Me.btSaveInterfaceSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSaveInterfaceSettings.Location = New System.Drawing.Point(59, 333)
        Me.btSaveInterfaceSettings.Name = "btSaveInterfaceSettings"
        Me.btSaveInterfaceSettings.Size = New System.Drawing.Size(169, 44)
        Me.btSaveInterfaceSettings.TabIndex = 194
        Me.btSaveInterfaceSettings.Text = "Save Communication settings"
        Me.btSaveInterfaceSettings.UseVisualStyleBackColor = True
        '
        'Panel_Interface
        '
        Me.Panel_Interface.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Panel_Interface.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_Interface.Controls.Add(Me.lblInterfaceSelection)
        Me.Panel_Interface.Controls.Add(Me.TabControlInterface)
        Me.Panel_Interface.Location = New System.Drawing.Point(6, 6)
        Me.Panel_Interface.Name = "Panel_Interface"
        Me.Panel_Interface.Size = New System.Drawing.Size(273, 236)
        Me.Panel_Interface.TabIndex = 189
        '
        'lblInterfaceSelection
        '
        Me.lblInterfaceSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInterfaceSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterfaceSelection.ForeColor = System.Drawing.Color.Gold
        Me.lblInterfaceSelection.Location = New System.Drawing.Point(3, 5)
        Me.lblInterfaceSelection.Name = "lblInterfaceSelection"
        Me.lblInterfaceSelection.Size = New System.Drawing.Size(262, 13)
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
        Me.TabControlInterface.Size = New System.Drawing.Size(269, 204)
        Me.TabControlInterface.TabIndex = 140
        '
        'TP_SerialPort
        '
        Me.TP_SerialPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.TP_SerialPort.Controls.Add(Me.PictureBox4)
        Me.TP_SerialPort.Controls.Add(Me.Panel_Serial_Baud)
        Me.TP_SerialPort.Controls.Add(Me.ChkUSB)
        Me.TP_SerialPort.Controls.Add(Me.PictureBox2)
        Me.TP_SerialPort.Controls.Add(Me.lbl_RS232_RS485)
        Me.TP_SerialPort.Controls.Add(Me.lblSerialPort_COM)
        Me.TP_SerialPort.Controls.Add(Me.cboCOMPorts)
        Me.TP_SerialPort.Location = New System.Drawing.Point(4, 30)
        Me.TP_SerialPort.Name = "TP_SerialPort"
        Me.TP_SerialPort.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_SerialPort.Size = New System.Drawing.Size(261, 173)
        Me.TP_SerialPort.TabIndex = 0
        Me.TP_SerialPort.Text = "Serial Port"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(5, 55)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(58, 37)
        Me.PictureBox4.TabIndex = 21
        Me.PictureBox4.TabStop = False
        '
        'Panel_Serial_Baud
        '
        Me.Panel_Serial_Baud.Controls.Add(Me.lblSerialPort_Handshake)
        Me.Panel_Serial_Baud.Controls.Add(Me.cboHandshake)
        Me.Panel_Serial_Baud.Controls.Add(Me.cboStopBit)
        Me.Panel_Serial_Baud.Controls.Add(Me.lblSerialPort_StopBit)
        Me.Panel_Serial_Baud.Controls.Add(Me.cboNBit)
        Me.Panel_Serial_Baud.Controls.Add(Me.lblSerialPort_NBit)
        Me.Panel_Serial_Baud.Controls.Add(Me.cboParity)
        Me.Panel_Serial_Baud.Controls.Add(Me.lblSerialPort_Parity)
        Me.Panel_Serial_Baud.Controls.Add(Me.cboBaud)
        Me.Panel_Serial_Baud.Controls.Add(Me.lblSerialPort_Baud)
        Me.Panel_Serial_Baud.Location = New System.Drawing.Point(77, 31)
        Me.Panel_Serial_Baud.Name = "Panel_Serial_Baud"
        Me.Panel_Serial_Baud.Size = New System.Drawing.Size(171, 141)
        Me.Panel_Serial_Baud.TabIndex = 20
        '
        'lblSerialPort_Handshake
        '
        Me.lblSerialPort_Handshake.AutoSize = True
        Me.lblSerialPort_Handshake.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_Handshake.Location = New System.Drawing.Point(2, 116)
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
        Me.cboHandshake.Location = New System.Drawing.Point(82, 111)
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
        Me.cboStopBit.Location = New System.Drawing.Point(82, 84)
        Me.cboStopBit.Name = "cboStopBit"
        Me.cboStopBit.Size = New System.Drawing.Size(79, 23)
        Me.cboStopBit.TabIndex = 15
        Me.cboStopBit.Text = "1"
        '
        'lblSerialPort_StopBit
        '
        Me.lblSerialPort_StopBit.AutoSize = True
        Me.lblSerialPort_StopBit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_StopBit.Location = New System.Drawing.Point(2, 89)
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
        Me.cboNBit.Location = New System.Drawing.Point(82, 57)
        Me.cboNBit.Name = "cboNBit"
        Me.cboNBit.Size = New System.Drawing.Size(80, 23)
        Me.cboNBit.TabIndex = 12
        Me.cboNBit.Text = "8"
        '
        'lblSerialPort_NBit
        '
        Me.lblSerialPort_NBit.AutoSize = True
        Me.lblSerialPort_NBit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_NBit.Location = New System.Drawing.Point(3, 63)
        Me.lblSerialPort_NBit.Name = "lblSerialPort_NBit"
        Me.lblSerialPort_NBit.Size = New System.Drawing.Size(50, 13)
        Me.lblSerialPort_NBit.TabIndex = 9
        Me.lblSerialPort_NBit.Text = "N.Bit"
        '
        'cboParity
        '
        Me.cboParity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParity.FormattingEnabled = True
        Me.cboParity.Items.AddRange(New Object() {"None", "Even", "Odd", "Mark", "Space"})
        Me.cboParity.Location = New System.Drawing.Point(82, 28)
        Me.cboParity.Name = "cboParity"
        Me.cboParity.Size = New System.Drawing.Size(80, 23)
        Me.cboParity.TabIndex = 10
        Me.cboParity.Text = "None"
        '
        'lblSerialPort_Parity
        '
        Me.lblSerialPort_Parity.AutoSize = True
        Me.lblSerialPort_Parity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_Parity.Location = New System.Drawing.Point(3, 36)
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
        Me.cboBaud.Location = New System.Drawing.Point(82, 3)
        Me.cboBaud.Name = "cboBaud"
        Me.cboBaud.Size = New System.Drawing.Size(80, 23)
        Me.cboBaud.TabIndex = 8
        Me.cboBaud.Text = "9600"
        '
        'lblSerialPort_Baud
        '
        Me.lblSerialPort_Baud.AutoSize = True
        Me.lblSerialPort_Baud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_Baud.Location = New System.Drawing.Point(3, 8)
        Me.lblSerialPort_Baud.Name = "lblSerialPort_Baud"
        Me.lblSerialPort_Baud.Size = New System.Drawing.Size(36, 13)
        Me.lblSerialPort_Baud.TabIndex = 7
        Me.lblSerialPort_Baud.Text = "Baud"
        '
        'ChkUSB
        '
        Me.ChkUSB.AutoSize = True
        Me.ChkUSB.Location = New System.Drawing.Point(9, 149)
        Me.ChkUSB.Name = "ChkUSB"
        Me.ChkUSB.Size = New System.Drawing.Size(54, 19)
        Me.ChkUSB.TabIndex = 19
        Me.ChkUSB.Text = "USB"
        Me.ChkUSB.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.RemoteWriter.My.Resources.Resources.rs232
        Me.PictureBox2.Location = New System.Drawing.Point(5, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(57, 48)
        Me.PictureBox2.TabIndex = 22
        Me.PictureBox2.TabStop = False
        '
        'lbl_RS232_RS485
        '
        Me.lbl_RS232_RS485.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_RS232_RS485.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_RS232_RS485.ForeColor = System.Drawing.Color.SteelBlue
        Me.lbl_RS232_RS485.Location = New System.Drawing.Point(2, 95)
        Me.lbl_RS232_RS485.Name = "lbl_RS232_RS485"
        Me.lbl_RS232_RS485.Size = New System.Drawing.Size(61, 47)
        Me.lbl_RS232_RS485.TabIndex = 17
        Me.lbl_RS232_RS485.Text = "RS 232 RS 485  USB"
        Me.lbl_RS232_RS485.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSerialPort_COM
        '
        Me.lblSerialPort_COM.AutoSize = True
        Me.lblSerialPort_COM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialPort_COM.Location = New System.Drawing.Point(80, 12)
        Me.lblSerialPort_COM.Name = "lblSerialPort_COM"
        Me.lblSerialPort_COM.Size = New System.Drawing.Size(66, 13)
        Me.lblSerialPort_COM.TabIndex = 6
        Me.lblSerialPort_COM.Text = "Serial Port"
        '
        'cboCOMPorts
        '
        Me.cboCOMPorts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCOMPorts.FormattingEnabled = True
        Me.cboCOMPorts.Location = New System.Drawing.Point(159, 7)
        Me.cboCOMPorts.Name = "cboCOMPorts"
        Me.cboCOMPorts.Size = New System.Drawing.Size(81, 23)
        Me.cboCOMPorts.TabIndex = 5
        Me.cboCOMPorts.Text = "COM1"
        '
        'TP_Ethernet
        '
        Me.TP_Ethernet.BackColor = System.Drawing.Color.LavenderBlush
        Me.TP_Ethernet.Controls.Add(Me.txt_IPAddress)
        Me.TP_Ethernet.Controls.Add(Me.PictureBox3)
        Me.TP_Ethernet.Controls.Add(Me.lblTcpPort)
        Me.TP_Ethernet.Controls.Add(Me.lblIpAddress)
        Me.TP_Ethernet.Controls.Add(Me.txt_TcpPort)
        Me.TP_Ethernet.Location = New System.Drawing.Point(4, 30)
        Me.TP_Ethernet.Name = "TP_Ethernet"
        Me.TP_Ethernet.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Ethernet.Size = New System.Drawing.Size(261, 173)
        Me.TP_Ethernet.TabIndex = 1
        Me.TP_Ethernet.Text = "Ethernet"
        '
        'txt_IPAddress
        '
        Me.txt_IPAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IPAddress.Location = New System.Drawing.Point(92, 68)
        Me.txt_IPAddress.Name = "txt_IPAddress"
        Me.txt_IPAddress.Size = New System.Drawing.Size(163, 27)
        Me.txt_IPAddress.TabIndex = 167
        Me.txt_IPAddress.Text = "192.168.1.125"
        Me.txt_IPAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.RemoteWriter.My.Resources.Resources.RJ45
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(52, 45)
        Me.PictureBox3.TabIndex = 168
        Me.PictureBox3.TabStop = False
        '
        'lblTcpPort
        '
        Me.lblTcpPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTcpPort.Location = New System.Drawing.Point(6, 104)
        Me.lblTcpPort.Name = "lblTcpPort"
        Me.lblTcpPort.Size = New System.Drawing.Size(71, 18)
        Me.lblTcpPort.TabIndex = 170
        Me.lblTcpPort.Text = "TCP port"
        Me.lblTcpPort.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblIpAddress
        '
        Me.lblIpAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIpAddress.Location = New System.Drawing.Point(6, 73)
        Me.lblIpAddress.Name = "lblIpAddress"
        Me.lblIpAddress.Size = New System.Drawing.Size(82, 18)
        Me.lblIpAddress.TabIndex = 168
        Me.lblIpAddress.Text = "IP Address"
        Me.lblIpAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_TcpPort
        '
        Me.txt_TcpPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_TcpPort.Location = New System.Drawing.Point(218, 102)
        Me.txt_TcpPort.Name = "txt_TcpPort"
        Me.txt_TcpPort.Size = New System.Drawing.Size(37, 20)
        Me.txt_TcpPort.TabIndex = 169
        Me.txt_TcpPort.Text = "502"
        Me.txt_TcpPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Panel3.Controls.Add(Me.LblMBAddr)
        Me.Panel3.Controls.Add(Me.txtMBAddr)
        Me.Panel3.Location = New System.Drawing.Point(7, 250)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(270, 64)
        Me.Panel3.TabIndex = 171
        '
        'LblMBAddr
        '
        Me.LblMBAddr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMBAddr.Location = New System.Drawing.Point(9, 23)
        Me.LblMBAddr.Name = "LblMBAddr"
        Me.LblMBAddr.Size = New System.Drawing.Size(115, 18)
        Me.LblMBAddr.TabIndex = 5
        Me.LblMBAddr.Text = "MODBUS Address"
        Me.LblMBAddr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMBAddr
        '
        Me.txtMBAddr.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMBAddr.Location = New System.Drawing.Point(165, 20)
        Me.txtMBAddr.Name = "txtMBAddr"
        Me.txtMBAddr.Size = New System.Drawing.Size(42, 22)
        Me.txtMBAddr.TabIndex = 4
        Me.txtMBAddr.Text = "1"
        Me.txtMBAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TPage_ProgramFile
        '
        Me.TPage_ProgramFile.Controls.Add(Me.PanelReadFile)
        Me.TPage_ProgramFile.Location = New System.Drawing.Point(4, 44)
        Me.TPage_ProgramFile.Name = "TPage_ProgramFile"
        Me.TPage_ProgramFile.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_ProgramFile.Size = New System.Drawing.Size(510, 495)
        Me.TPage_ProgramFile.TabIndex = 3
        Me.TPage_ProgramFile.Text = "Program File"
        Me.TPage_ProgramFile.UseVisualStyleBackColor = True
        '
        'PanelReadFile
        '
        Me.PanelReadFile.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.PanelReadFile.Controls.Add(Me.Panel_DB_Read)
        Me.PanelReadFile.Controls.Add(Me.btSelectFile)
        Me.PanelReadFile.Controls.Add(Me.lblFileName)
        Me.PanelReadFile.Controls.Add(Me.txtFileName)
        Me.PanelReadFile.Controls.Add(Me.btReadMOT)
        Me.PanelReadFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelReadFile.Location = New System.Drawing.Point(3, 3)
        Me.PanelReadFile.Name = "PanelReadFile"
        Me.PanelReadFile.Size = New System.Drawing.Size(504, 489)
        Me.PanelReadFile.TabIndex = 185
        '
        'Panel_DB_Read
        '
        Me.Panel_DB_Read.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_DB_Read.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel_DB_Read.Controls.Add(Me.lblDB_SN)
        Me.Panel_DB_Read.Controls.Add(Me.txtDB_SN)
        Me.Panel_DB_Read.Controls.Add(Me.lblDB_IP)
        Me.Panel_DB_Read.Controls.Add(Me.lblDB_ID)
        Me.Panel_DB_Read.Controls.Add(Me.txtDB_ID)
        Me.Panel_DB_Read.Controls.Add(Me.btDB_ReadIP)
        Me.Panel_DB_Read.Controls.Add(Me.txtDB_IPAddr)
        Me.Panel_DB_Read.Location = New System.Drawing.Point(30, 143)
        Me.Panel_DB_Read.Name = "Panel_DB_Read"
        Me.Panel_DB_Read.Size = New System.Drawing.Size(146, 104)
        Me.Panel_DB_Read.TabIndex = 188
        Me.Panel_DB_Read.Visible = False
        '
        'lblDB_SN
        '
        Me.lblDB_SN.AutoSize = True
        Me.lblDB_SN.Location = New System.Drawing.Point(7, 28)
        Me.lblDB_SN.Name = "lblDB_SN"
        Me.lblDB_SN.Size = New System.Drawing.Size(27, 15)
        Me.lblDB_SN.TabIndex = 183
        Me.lblDB_SN.Text = "SN"
        '
        'txtDB_SN
        '
        Me.txtDB_SN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDB_SN.Location = New System.Drawing.Point(34, 28)
        Me.txtDB_SN.Name = "txtDB_SN"
        Me.txtDB_SN.Size = New System.Drawing.Size(108, 21)
        Me.txtDB_SN.TabIndex = 182
        '
        'lblDB_IP
        '
        Me.lblDB_IP.AutoSize = True
        Me.lblDB_IP.Location = New System.Drawing.Point(6, 82)
        Me.lblDB_IP.Name = "lblDB_IP"
        Me.lblDB_IP.Size = New System.Drawing.Size(20, 15)
        Me.lblDB_IP.TabIndex = 181
        Me.lblDB_IP.Text = "IP"
        '
        'lblDB_ID
        '
        Me.lblDB_ID.AutoSize = True
        Me.lblDB_ID.Location = New System.Drawing.Point(7, 9)
        Me.lblDB_ID.Name = "lblDB_ID"
        Me.lblDB_ID.Size = New System.Drawing.Size(21, 15)
        Me.lblDB_ID.TabIndex = 180
        Me.lblDB_ID.Text = "ID"
        '
        'txtDB_ID
        '
        Me.txtDB_ID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDB_ID.Location = New System.Drawing.Point(34, 5)
        Me.txtDB_ID.Name = "txtDB_ID"
        Me.txtDB_ID.Size = New System.Drawing.Size(108, 21)
        Me.txtDB_ID.TabIndex = 2
        '
        'btDB_ReadIP
        '
        Me.btDB_ReadIP.Location = New System.Drawing.Point(50, 53)
        Me.btDB_ReadIP.Name = "btDB_ReadIP"
        Me.btDB_ReadIP.Size = New System.Drawing.Size(100, 24)
        Me.btDB_ReadIP.TabIndex = 1
        Me.btDB_ReadIP.Text = "IP From DB"
        Me.btDB_ReadIP.UseVisualStyleBackColor = True
        '
        'txtDB_IPAddr
        '
        Me.txtDB_IPAddr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDB_IPAddr.Location = New System.Drawing.Point(33, 79)
        Me.txtDB_IPAddr.Name = "txtDB_IPAddr"
        Me.txtDB_IPAddr.Size = New System.Drawing.Size(108, 21)
        Me.txtDB_IPAddr.TabIndex = 0
        '
        'btSelectFile
        '
        Me.btSelectFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSelectFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSelectFile.Location = New System.Drawing.Point(474, 29)
        Me.btSelectFile.Name = "btSelectFile"
        Me.btSelectFile.Size = New System.Drawing.Size(28, 23)
        Me.btSelectFile.TabIndex = 187
        Me.btSelectFile.Text = "..."
        Me.btSelectFile.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(3, 15)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(59, 13)
        Me.lblFileName.TabIndex = 186
        Me.lblFileName.Text = "FileName"
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(6, 28)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(466, 20)
        Me.txtFileName.TabIndex = 185
        '
        'btReadMOT
        '
        Me.btReadMOT.Location = New System.Drawing.Point(5, 55)
        Me.btReadMOT.Name = "btReadMOT"
        Me.btReadMOT.Size = New System.Drawing.Size(189, 29)
        Me.btReadMOT.TabIndex = 184
        Me.btReadMOT.Text = "Read file .MOT o .MOTX"
        Me.btReadMOT.UseVisualStyleBackColor = True
        '
        'TPage_DeviceInfo
        '
        Me.TPage_DeviceInfo.Controls.Add(Me.GBox_Dance)
        Me.TPage_DeviceInfo.Controls.Add(Me.TCDevInfo)
        Me.TPage_DeviceInfo.Controls.Add(Me.Panel_Rewind_DevInfo)
        Me.TPage_DeviceInfo.Controls.Add(Me.Panel2)
        Me.TPage_DeviceInfo.Controls.Add(Me.Panel4)
        Me.TPage_DeviceInfo.Location = New System.Drawing.Point(4, 44)
        Me.TPage_DeviceInfo.Name = "TPage_DeviceInfo"
        Me.TPage_DeviceInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_DeviceInfo.Size = New System.Drawing.Size(510, 495)
        Me.TPage_DeviceInfo.TabIndex = 4
        Me.TPage_DeviceInfo.Text = "Device Info"
        Me.TPage_DeviceInfo.UseVisualStyleBackColor = True
        '
        'GBox_Dance
        '
        Me.GBox_Dance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBox_Dance.Controls.Add(Me.txt_GDance_MAC_Addr)
        Me.GBox_Dance.Controls.Add(Me.lbl_GDance_Mac)
        Me.GBox_Dance.Controls.Add(Me.txt_GDance_IP_Addr)
        Me.GBox_Dance.Controls.Add(Me.lbl_GDance_IPAddr)
        Me.GBox_Dance.Location = New System.Drawing.Point(-1, 7)
        Me.GBox_Dance.Name = "GBox_Dance"
        Me.GBox_Dance.Size = New System.Drawing.Size(261, 78)
        Me.GBox_Dance.TabIndex = 192
        Me.GBox_Dance.TabStop = False
        Me.GBox_Dance.Text = "DANCE"
        Me.GBox_Dance.Visible = False
        '
        'txt_GDance_MAC_Addr
        '
        Me.txt_GDance_MAC_Addr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_GDance_MAC_Addr.Location = New System.Drawing.Point(79, 46)
        Me.txt_GDance_MAC_Addr.Name = "txt_GDance_MAC_Addr"
        Me.txt_GDance_MAC_Addr.Size = New System.Drawing.Size(177, 27)
        Me.txt_GDance_MAC_Addr.TabIndex = 189
        Me.txt_GDance_MAC_Addr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_GDance_Mac
        '
        Me.lbl_GDance_Mac.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_GDance_Mac.Location = New System.Drawing.Point(7, 51)
        Me.lbl_GDance_Mac.Name = "lbl_GDance_Mac"
        Me.lbl_GDance_Mac.Size = New System.Drawing.Size(71, 18)
        Me.lbl_GDance_Mac.TabIndex = 190
        Me.lbl_GDance_Mac.Text = "MAC Addr."
        Me.lbl_GDance_Mac.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_GDance_IP_Addr
        '
        Me.txt_GDance_IP_Addr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_GDance_IP_Addr.Location = New System.Drawing.Point(79, 15)
        Me.txt_GDance_IP_Addr.Name = "txt_GDance_IP_Addr"
        Me.txt_GDance_IP_Addr.Size = New System.Drawing.Size(176, 27)
        Me.txt_GDance_IP_Addr.TabIndex = 187
        Me.txt_GDance_IP_Addr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_GDance_IPAddr
        '
        Me.lbl_GDance_IPAddr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_GDance_IPAddr.Location = New System.Drawing.Point(6, 19)
        Me.lbl_GDance_IPAddr.Name = "lbl_GDance_IPAddr"
        Me.lbl_GDance_IPAddr.Size = New System.Drawing.Size(72, 18)
        Me.lbl_GDance_IPAddr.TabIndex = 188
        Me.lbl_GDance_IPAddr.Text = "IP Address"
        Me.lbl_GDance_IPAddr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TCDevInfo
        '
        Me.TCDevInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TCDevInfo.Controls.Add(Me.TPage_Modem_SIM_Info)
        Me.TCDevInfo.Controls.Add(Me.TPage_TankInfo)
        Me.TCDevInfo.Controls.Add(Me.TPage_SendBoardCmd)
        Me.TCDevInfo.Controls.Add(Me.TPage_GPS_Info)
        Me.TCDevInfo.Controls.Add(Me.TP_AuxData)
        Me.TCDevInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TCDevInfo.Location = New System.Drawing.Point(243, 81)
        Me.TCDevInfo.Name = "TCDevInfo"
        Me.TCDevInfo.SelectedIndex = 0
        Me.TCDevInfo.Size = New System.Drawing.Size(267, 413)
        Me.TCDevInfo.TabIndex = 191
    End Sub

End Class
