Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        '
        'Pic_Led_Aux_Data_Valid_2
        '
        Me.Pic_Led_Aux_Data_Valid_2.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_Aux_Data_Valid_2.TabIndex = 205
        Me.Pic_Led_Aux_Data_Valid_2.TabStop = False
        '
        'lblDevInfo_AuxData2_Valid
        '
        Me.lblDevInfo_AuxData2_Valid.AutoSize = True
        Me.lblDevInfo_AuxData2_Valid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData2_Valid.Location = New System.Drawing.Point(22, 46)
        Me.lblDevInfo_AuxData2_Valid.Name = "lblDevInfo_AuxData2_Valid"
        Me.lblDevInfo_AuxData2_Valid.Size = New System.Drawing.Size(70, 13)
        Me.lblDevInfo_AuxData2_Valid.TabIndex = 204
        Me.lblDevInfo_AuxData2_Valid.Text = "Valid / Valido"
        '
        'lblDevInfo_AuxData2
        '
        Me.lblDevInfo_AuxData2.AutoSize = True
        Me.lblDevInfo_AuxData2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData2.Location = New System.Drawing.Point(4, 5)
        Me.lblDevInfo_AuxData2.Name = "lblDevInfo_AuxData2"
        Me.lblDevInfo_AuxData2.Size = New System.Drawing.Size(176, 13)
        Me.lblDevInfo_AuxData2.TabIndex = 199
        Me.lblDevInfo_AuxData2.Text = "Aux Data 2 / Dato ausiliario 2"
        '
        'lblDevInfo_AuxData2_Val
        '
        Me.lblDevInfo_AuxData2_Val.AutoSize = True
        Me.lblDevInfo_AuxData2_Val.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData2_Val.Location = New System.Drawing.Point(13, 27)
        Me.lblDevInfo_AuxData2_Val.Name = "lblDevInfo_AuxData2_Val"
        Me.lblDevInfo_AuxData2_Val.Size = New System.Drawing.Size(75, 13)
        Me.lblDevInfo_AuxData2_Val.TabIndex = 197
        Me.lblDevInfo_AuxData2_Val.Text = "Value / Valore"
        '
        'txtDevInfo_AuxData2_Val
        '
        Me.txtDevInfo_AuxData2_Val.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_AuxData2_Val.Location = New System.Drawing.Point(98, 23)
        Me.txtDevInfo_AuxData2_Val.Name = "txtDevInfo_AuxData2_Val"
        Me.txtDevInfo_AuxData2_Val.Size = New System.Drawing.Size(136, 20)
        Me.txtDevInfo_AuxData2_Val.TabIndex = 196
        Me.txtDevInfo_AuxData2_Val.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bt_DevInfo_ReqAuxData
        '
        Me.bt_DevInfo_ReqAuxData.Location = New System.Drawing.Point(60, 6)
        Me.bt_DevInfo_ReqAuxData.Name = "bt_DevInfo_ReqAuxData"
        Me.bt_DevInfo_ReqAuxData.Size = New System.Drawing.Size(135, 22)
        Me.bt_DevInfo_ReqAuxData.TabIndex = 198
        Me.bt_DevInfo_ReqAuxData.Text = "Read Aux Data"
        Me.bt_DevInfo_ReqAuxData.UseVisualStyleBackColor = True
        '
        'Panel_DevInfo_AuxData1
        '
        Me.Panel_DevInfo_AuxData1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_DevInfo_AuxData1.Controls.Add(Me.Pic_Led_Aux_Data_Valid_1)
        Me.Panel_DevInfo_AuxData1.Controls.Add(Me.lblDevInfo_AuxData1_Valid)
        Me.Panel_DevInfo_AuxData1.Controls.Add(Me.lblDevInfo_AuxData1)
        Me.Panel_DevInfo_AuxData1.Controls.Add(Me.lblDevInfo_AuxData1_Val)
        Me.Panel_DevInfo_AuxData1.Controls.Add(Me.txtDevInfo_AuxData1_Val)
        Me.Panel_DevInfo_AuxData1.Location = New System.Drawing.Point(6, 34)
        Me.Panel_DevInfo_AuxData1.Name = "Panel_DevInfo_AuxData1"
        Me.Panel_DevInfo_AuxData1.Size = New System.Drawing.Size(244, 66)
        Me.Panel_DevInfo_AuxData1.TabIndex = 191
        '
        'Pic_Led_Aux_Data_Valid_1
        '
        Me.Pic_Led_Aux_Data_Valid_1.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_Aux_Data_Valid_1.Location = New System.Drawing.Point(98, 47)
        Me.Pic_Led_Aux_Data_Valid_1.Name = "Pic_Led_Aux_Data_Valid_1"
        Me.Pic_Led_Aux_Data_Valid_1.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_Aux_Data_Valid_1.TabIndex = 203
        Me.Pic_Led_Aux_Data_Valid_1.TabStop = False
        '
        'lblDevInfo_AuxData1_Valid
        '
        Me.lblDevInfo_AuxData1_Valid.AutoSize = True
        Me.lblDevInfo_AuxData1_Valid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData1_Valid.Location = New System.Drawing.Point(22, 46)
        Me.lblDevInfo_AuxData1_Valid.Name = "lblDevInfo_AuxData1_Valid"
        Me.lblDevInfo_AuxData1_Valid.Size = New System.Drawing.Size(70, 13)
        Me.lblDevInfo_AuxData1_Valid.TabIndex = 200
        Me.lblDevInfo_AuxData1_Valid.Text = "Valid / Valido"
        '
        'lblDevInfo_AuxData1
        '
        Me.lblDevInfo_AuxData1.AutoSize = True
        Me.lblDevInfo_AuxData1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData1.Location = New System.Drawing.Point(4, 5)
        Me.lblDevInfo_AuxData1.Name = "lblDevInfo_AuxData1"
        Me.lblDevInfo_AuxData1.Size = New System.Drawing.Size(176, 13)
        Me.lblDevInfo_AuxData1.TabIndex = 199
        Me.lblDevInfo_AuxData1.Text = "Aux Data 1 / Dato ausiliario 1"
        '
        'lblDevInfo_AuxData1_Val
        '
        Me.lblDevInfo_AuxData1_Val.AutoSize = True
        Me.lblDevInfo_AuxData1_Val.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_AuxData1_Val.Location = New System.Drawing.Point(13, 26)
        Me.lblDevInfo_AuxData1_Val.Name = "lblDevInfo_AuxData1_Val"
        Me.lblDevInfo_AuxData1_Val.Size = New System.Drawing.Size(75, 13)
        Me.lblDevInfo_AuxData1_Val.TabIndex = 197
        Me.lblDevInfo_AuxData1_Val.Text = "Value / Valore"
        '
        'txtDevInfo_AuxData1_Val
        '
        Me.txtDevInfo_AuxData1_Val.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevInfo_AuxData1_Val.Location = New System.Drawing.Point(98, 23)
        Me.txtDevInfo_AuxData1_Val.Name = "txtDevInfo_AuxData1_Val"
        Me.txtDevInfo_AuxData1_Val.Size = New System.Drawing.Size(136, 20)
        Me.txtDevInfo_AuxData1_Val.TabIndex = 196
        Me.txtDevInfo_AuxData1_Val.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel_Rewind_DevInfo
        '
        Me.Panel_Rewind_DevInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txtDevInfo_VBattBackup)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lblDevInfo_VBattBackup)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txtDevInfo_VBattMain)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lblDevInfo_VBattMain)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txt_Network_Mode)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lbl_Network_Mode)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txtDevInfo_DigitalOutputs)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lblDevInfo_Outputs)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txtDevInfo_DigitalInputs)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lblDevInfo_Inputs)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txtDevInfo_Switch)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lblDevInfo_Switch)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txtDevInfo_HW_Ver)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lblDevInfo_HW_Ver)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.txtDevInfo_GSM_Level)
        Me.Panel_Rewind_DevInfo.Controls.Add(Me.lblDevInfo_GSM_Level)
        Me.Panel_Rewind_DevInfo.Location = New System.Drawing.Point(6, 257)
        Me.Panel_Rewind_DevInfo.Name = "Panel_Rewind_DevInfo"
        Me.Panel_Rewind_DevInfo.Size = New System.Drawing.Size(231, 232)
        Me.Panel_Rewind_DevInfo.TabIndex = 188
        Me.Panel_Rewind_DevInfo.Visible = False
        '
        'txtDevInfo_VBattBackup
        '
        Me.txtDevInfo_VBattBackup.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevInfo_VBattBackup.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_VBattBackup.Location = New System.Drawing.Point(156, 204)
        Me.txtDevInfo_VBattBackup.Name = "txtDevInfo_VBattBackup"
        Me.txtDevInfo_VBattBackup.ReadOnly = True
        Me.txtDevInfo_VBattBackup.Size = New System.Drawing.Size(72, 22)
        Me.txtDevInfo_VBattBackup.TabIndex = 198
        Me.txtDevInfo_VBattBackup.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDevInfo_VBattBackup
        '
        Me.lblDevInfo_VBattBackup.AutoSize = True
        Me.lblDevInfo_VBattBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_VBattBackup.Location = New System.Drawing.Point(98, 208)
        Me.lblDevInfo_VBattBackup.Name = "lblDevInfo_VBattBackup"
        Me.lblDevInfo_VBattBackup.Size = New System.Drawing.Size(50, 13)
        Me.lblDevInfo_VBattBackup.TabIndex = 197
        Me.lblDevInfo_VBattBackup.Text = "Backup"
        '
        'txtDevInfo_VBattMain
        '
        Me.txtDevInfo_VBattMain.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevInfo_VBattMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_VBattMain.Location = New System.Drawing.Point(156, 179)
        Me.txtDevInfo_VBattMain.Name = "txtDevInfo_VBattMain"
        Me.txtDevInfo_VBattMain.ReadOnly = True
        Me.txtDevInfo_VBattMain.Size = New System.Drawing.Size(71, 22)
        Me.txtDevInfo_VBattMain.TabIndex = 195
        Me.txtDevInfo_VBattMain.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDevInfo_VBattMain
        '
        Me.lblDevInfo_VBattMain.AutoSize = True
        Me.lblDevInfo_VBattMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_VBattMain.Location = New System.Drawing.Point(4, 187)
        Me.lblDevInfo_VBattMain.Name = "lblDevInfo_VBattMain"
        Me.lblDevInfo_VBattMain.Size = New System.Drawing.Size(129, 13)
        Me.lblDevInfo_VBattMain.TabIndex = 196
        Me.lblDevInfo_VBattMain.Text = "Battery Voltage  Main"
        '
        'txt_Network_Mode
        '
        Me.txt_Network_Mode.BackColor = System.Drawing.Color.Cornsilk
        Me.txt_Network_Mode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Network_Mode.Location = New System.Drawing.Point(108, 74)
        Me.txt_Network_Mode.Name = "txt_Network_Mode"
        Me.txt_Network_Mode.ReadOnly = True
        Me.txt_Network_Mode.Size = New System.Drawing.Size(119, 22)
        Me.txt_Network_Mode.TabIndex = 193
        Me.txt_Network_Mode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Network_Mode.Visible = False
        '
        'lbl_Network_Mode
        '
        Me.lbl_Network_Mode.AutoSize = True
        Me.lbl_Network_Mode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Network_Mode.Location = New System.Drawing.Point(4, 78)
        Me.lbl_Network_Mode.Name = "lbl_Network_Mode"
        Me.lbl_Network_Mode.Size = New System.Drawing.Size(88, 13)
        Me.lbl_Network_Mode.TabIndex = 194
        Me.lbl_Network_Mode.Text = "Network mode"
        Me.lbl_Network_Mode.Visible = False
        '
        'txtDevInfo_DigitalOutputs
        '
        Me.txtDevInfo_DigitalOutputs.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevInfo_DigitalOutputs.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_DigitalOutputs.Location = New System.Drawing.Point(168, 153)
        Me.txtDevInfo_DigitalOutputs.Name = "txtDevInfo_DigitalOutputs"
        Me.txtDevInfo_DigitalOutputs.ReadOnly = True
        Me.txtDevInfo_DigitalOutputs.Size = New System.Drawing.Size(59, 22)
        Me.txtDevInfo_DigitalOutputs.TabIndex = 191
        Me.txtDevInfo_DigitalOutputs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDevInfo_Outputs
        '
        Me.lblDevInfo_Outputs.AutoSize = True
        Me.lblDevInfo_Outputs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Outputs.Location = New System.Drawing.Point(4, 160)
        Me.lblDevInfo_Outputs.Name = "lblDevInfo_Outputs"
        Me.lblDevInfo_Outputs.Size = New System.Drawing.Size(91, 13)
        Me.lblDevInfo_Outputs.TabIndex = 192
        Me.lblDevInfo_Outputs.Text = "Digital Outputs"
        '
        'txtDevInfo_DigitalInputs
        '
        Me.txtDevInfo_DigitalInputs.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevInfo_DigitalInputs.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_DigitalInputs.Location = New System.Drawing.Point(108, 126)
        Me.txtDevInfo_DigitalInputs.Name = "txtDevInfo_DigitalInputs"
        Me.txtDevInfo_DigitalInputs.ReadOnly = True
        Me.txtDevInfo_DigitalInputs.Size = New System.Drawing.Size(119, 22)
        Me.txtDevInfo_DigitalInputs.TabIndex = 189
        Me.txtDevInfo_DigitalInputs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDevInfo_Inputs
        '
        Me.lblDevInfo_Inputs.AutoSize = True
        Me.lblDevInfo_Inputs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Inputs.Location = New System.Drawing.Point(4, 133)
        Me.lblDevInfo_Inputs.Name = "lblDevInfo_Inputs"
        Me.lblDevInfo_Inputs.Size = New System.Drawing.Size(82, 13)
        Me.lblDevInfo_Inputs.TabIndex = 190
        Me.lblDevInfo_Inputs.Text = "Digital Inputs"
        '
        'txtDevInfo_Switch
        '
        Me.txtDevInfo_Switch.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevInfo_Switch.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_Switch.Location = New System.Drawing.Point(168, 100)
        Me.txtDevInfo_Switch.Name = "txtDevInfo_Switch"
        Me.txtDevInfo_Switch.ReadOnly = True
        Me.txtDevInfo_Switch.Size = New System.Drawing.Size(59, 22)
        Me.txtDevInfo_Switch.TabIndex = 187
        Me.txtDevInfo_Switch.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDevInfo_Switch
        '
        Me.lblDevInfo_Switch.AutoSize = True
        Me.lblDevInfo_Switch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_Switch.Location = New System.Drawing.Point(4, 104)
        Me.lblDevInfo_Switch.Name = "lblDevInfo_Switch"
        Me.lblDevInfo_Switch.Size = New System.Drawing.Size(45, 13)
        Me.lblDevInfo_Switch.TabIndex = 188
        Me.lblDevInfo_Switch.Text = "Switch"
        '
        'txtDevInfo_HW_Ver
        '
        Me.txtDevInfo_HW_Ver.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevInfo_HW_Ver.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_HW_Ver.Location = New System.Drawing.Point(7, 21)
        Me.txtDevInfo_HW_Ver.Name = "txtDevInfo_HW_Ver"
        Me.txtDevInfo_HW_Ver.ReadOnly = True
        Me.txtDevInfo_HW_Ver.Size = New System.Drawing.Size(220, 22)
        Me.txtDevInfo_HW_Ver.TabIndex = 185
        '
        'lblDevInfo_HW_Ver
        '
        Me.lblDevInfo_HW_Ver.AutoSize = True
        Me.lblDevInfo_HW_Ver.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_HW_Ver.Location = New System.Drawing.Point(4, 5)
        Me.lblDevInfo_HW_Ver.Name = "lblDevInfo_HW_Ver"
        Me.lblDevInfo_HW_Ver.Size = New System.Drawing.Size(106, 13)
        Me.lblDevInfo_HW_Ver.TabIndex = 186
        Me.lblDevInfo_HW_Ver.Text = "Hardware version"
        '
        'txtDevInfo_GSM_Level
        '
        Me.txtDevInfo_GSM_Level.BackColor = System.Drawing.Color.Cornsilk
        Me.txtDevInfo_GSM_Level.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevInfo_GSM_Level.Location = New System.Drawing.Point(168, 48)
        Me.txtDevInfo_GSM_Level.Name = "txtDevInfo_GSM_Level"
        Me.txtDevInfo_GSM_Level.ReadOnly = True
        Me.txtDevInfo_GSM_Level.Size = New System.Drawing.Size(59, 22)
        Me.txtDevInfo_GSM_Level.TabIndex = 183
        Me.txtDevInfo_GSM_Level.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDevInfo_GSM_Level
        '
        Me.lblDevInfo_GSM_Level.AutoSize = True
        Me.lblDevInfo_GSM_Level.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDevInfo_GSM_Level.Location = New System.Drawing.Point(4, 52)
        Me.lblDevInfo_GSM_Level.Name = "lblDevInfo_GSM_Level"
        Me.lblDevInfo_GSM_Level.Size = New System.Drawing.Size(139, 13)
        Me.lblDevInfo_GSM_Level.TabIndex = 184
        Me.lblDevInfo_GSM_Level.Text = "GSM signal level (0-31)"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Controls.Add(Me.txtBoardCode)
        Me.Panel2.Controls.Add(Me.LblBoardType)
        Me.Panel2.Controls.Add(Me.txtIdCode)
        Me.Panel2.Controls.Add(Me.lblIdCode)
        Me.Panel2.Location = New System.Drawing.Point(6, 79)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(231, 174)
        Me.Panel2.TabIndex = 186
        '
        'txtBoardCode
        '
        Me.txtBoardCode.BackColor = System.Drawing.Color.Cornsilk
        Me.txtBoardCode.Location = New System.Drawing.Point(7, 22)
        Me.txtBoardCode.Multiline = True
        Me.txtBoardCode.Name = "txtBoardCode"
        Me.txtBoardCode.ReadOnly = True
        Me.txtBoardCode.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBoardCode.Size = New System.Drawing.Size(220, 100)
        Me.txtBoardCode.TabIndex = 179
        '
        'LblBoardType
        '
        Me.LblBoardType.AutoSize = True
        Me.LblBoardType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBoardType.Location = New System.Drawing.Point(4, 6)
        Me.LblBoardType.Name = "LblBoardType"
        Me.LblBoardType.Size = New System.Drawing.Size(72, 13)
        Me.LblBoardType.TabIndex = 180
        Me.LblBoardType.Text = "Board Type"
        '
        'txtIdCode
        '
        Me.txtIdCode.BackColor = System.Drawing.Color.Cornsilk
        Me.txtIdCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdCode.Location = New System.Drawing.Point(7, 147)
        Me.txtIdCode.Name = "txtIdCode"
        Me.txtIdCode.ReadOnly = True
        Me.txtIdCode.Size = New System.Drawing.Size(220, 22)
        Me.txtIdCode.TabIndex = 181
        Me.txtIdCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIdCode
        '
        Me.lblIdCode.AutoSize = True
        Me.lblIdCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdCode.Location = New System.Drawing.Point(4, 131)
        Me.lblIdCode.Name = "lblIdCode"
        Me.lblIdCode.Size = New System.Drawing.Size(53, 13)
        Me.lblIdCode.TabIndex = 182
        Me.lblIdCode.Text = "ID Code"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lblMessage)
        Me.Panel4.Controls.Add(Me.Pic_Connection)
        Me.Panel4.Controls.Add(Me.lblRxCounters)
        Me.Panel4.Location = New System.Drawing.Point(6, 6)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(231, 67)
        Me.Panel4.TabIndex = 187
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Bisque
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(69, 29)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(158, 25)
        Me.lblMessage.TabIndex = 178
        Me.lblMessage.Text = "Not Connected"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pic_Connection
        '
        Me.Pic_Connection.Image = CType(resources.GetObject("Pic_Connection.Image"), System.Drawing.Image)
        Me.Pic_Connection.Location = New System.Drawing.Point(5, 3)
        Me.Pic_Connection.Name = "Pic_Connection"
        Me.Pic_Connection.Size = New System.Drawing.Size(61, 61)
        Me.Pic_Connection.TabIndex = 165
        Me.Pic_Connection.TabStop = False
        '
        'lblRxCounters
        '
        Me.lblRxCounters.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.lblRxCounters.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRxCounters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRxCounters.Location = New System.Drawing.Point(69, 10)
        Me.lblRxCounters.Name = "lblRxCounters"
        Me.lblRxCounters.Size = New System.Drawing.Size(77, 16)
        Me.lblRxCounters.TabIndex = 176
        Me.lblRxCounters.Text = "0 / 0"
        Me.lblRxCounters.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRxCounters.Visible = False
        '
        'TPage_WebPages
        '
        Me.TPage_WebPages.Controls.Add(Me.Panel_WebPage)
        Me.TPage_WebPages.Location = New System.Drawing.Point(4, 44)
        Me.TPage_WebPages.Name = "TPage_WebPages"
        Me.TPage_WebPages.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_WebPages.Size = New System.Drawing.Size(510, 495)
        Me.TPage_WebPages.TabIndex = 5
        Me.TPage_WebPages.Text = "Web Page"
        Me.TPage_WebPages.UseVisualStyleBackColor = True
        '
        'Panel_WebPage
        '
        Me.Panel_WebPage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel_WebPage.BackColor = System.Drawing.Color.LightBlue
        Me.Panel_WebPage.Controls.Add(Me.Pic_Led_WP_Transfer)
        Me.Panel_WebPage.Controls.Add(Me.Pic_Led_WP_Send)
        Me.Panel_WebPage.Controls.Add(Me.Pic_Led_WP_Erase)
        Me.Panel_WebPage.Controls.Add(Me.Pic_Led_WP_Connect)
        Me.Panel_WebPage.Controls.Add(Me.Pic_Led_WP_ReadFiles)
        Me.Panel_WebPage.Controls.Add(Me.lbl_WP_NumFiles)
        Me.Panel_WebPage.Controls.Add(Me.ProgressBar_WebTransfer)
        Me.Panel_WebPage.Controls.Add(Me.lbl_WP_Transfer)
        Me.Panel_WebPage.Controls.Add(Me.GBox_ReadFlashSPI)
        Me.Panel_WebPage.Controls.Add(Me.lbl_WP_Send)
        Me.Panel_WebPage.Controls.Add(Me.lbl_WP_Erase)
        Me.Panel_WebPage.Controls.Add(Me.lbl_WP_Connect)
        Me.Panel_WebPage.Controls.Add(Me.ProgressBar_WebErase)
        Me.Panel_WebPage.Controls.Add(Me.bt_SendWebPages)
        Me.Panel_WebPage.Controls.Add(Me.btTryWeb1)
        Me.Panel_WebPage.Controls.Add(Me.ProgressBar_WebPageLoad)
        Me.Panel_WebPage.Controls.Add(Me.ListBox_WebFiles)
        Me.Panel_WebPage.Controls.Add(Me.lbl_WebPage_Dir)
        Me.Panel_WebPage.Controls.Add(Me.btWebPage_SelectDir)
        Me.Panel_WebPage.Controls.Add(Me.txt_WebPage_Dir)
        Me.Panel_WebPage.Controls.Add(Me.bt_ReadWebPages)
        Me.Panel_WebPage.Location = New System.Drawing.Point(0, 4)
        Me.Panel_WebPage.Name = "Panel_WebPage"
        Me.Panel_WebPage.Size = New System.Drawing.Size(508, 490)
        Me.Panel_WebPage.TabIndex = 0
        '
        'Pic_Led_WP_Transfer
        '
        Me.Pic_Led_WP_Transfer.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_WP_Transfer.Location = New System.Drawing.Point(244, 335)
        Me.Pic_Led_WP_Transfer.Name = "Pic_Led_WP_Transfer"
        Me.Pic_Led_WP_Transfer.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_WP_Transfer.TabIndex = 209
        Me.Pic_Led_WP_Transfer.TabStop = False
        '
        'Pic_Led_WP_Send
        '
        Me.Pic_Led_WP_Send.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_WP_Send.Location = New System.Drawing.Point(244, 307)
        Me.Pic_Led_WP_Send.Name = "Pic_Led_WP_Send"
        Me.Pic_Led_WP_Send.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_WP_Send.TabIndex = 208
        Me.Pic_Led_WP_Send.TabStop = False
        '
        'Pic_Led_WP_Erase
        '
        Me.Pic_Led_WP_Erase.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_WP_Erase.Location = New System.Drawing.Point(244, 272)
        Me.Pic_Led_WP_Erase.Name = "Pic_Led_WP_Erase"
        Me.Pic_Led_WP_Erase.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_WP_Erase.TabIndex = 207
        Me.Pic_Led_WP_Erase.TabStop = False
        '
        'Pic_Led_WP_Connect
        '
        Me.Pic_Led_WP_Connect.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_WP_Connect.Location = New System.Drawing.Point(244, 241)
        Me.Pic_Led_WP_Connect.Name = "Pic_Led_WP_Connect"
        Me.Pic_Led_WP_Connect.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_WP_Connect.TabIndex = 206
        Me.Pic_Led_WP_Connect.TabStop = False
        '
        'Pic_Led_WP_ReadFiles
        '
        Me.Pic_Led_WP_ReadFiles.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_WP_ReadFiles.Location = New System.Drawing.Point(186, 80)
        Me.Pic_Led_WP_ReadFiles.Name = "Pic_Led_WP_ReadFiles"
        Me.Pic_Led_WP_ReadFiles.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_WP_ReadFiles.TabIndex = 205
        Me.Pic_Led_WP_ReadFiles.TabStop = False
        '
        'lbl_WP_NumFiles
        '
        Me.lbl_WP_NumFiles.AutoSize = True
        Me.lbl_WP_NumFiles.Location = New System.Drawing.Point(116, 195)
        Me.lbl_WP_NumFiles.Name = "lbl_WP_NumFiles"
        Me.lbl_WP_NumFiles.Size = New System.Drawing.Size(45, 15)
        Me.lbl_WP_NumFiles.TabIndex = 204
        Me.lbl_WP_NumFiles.Text = "N.File"
        Me.lbl_WP_NumFiles.Visible = False
        '
        'ProgressBar_WebTransfer
        '
        Me.ProgressBar_WebTransfer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar_WebTransfer.Location = New System.Drawing.Point(271, 333)
        Me.ProgressBar_WebTransfer.Name = "ProgressBar_WebTransfer"
        Me.ProgressBar_WebTransfer.Size = New System.Drawing.Size(92, 17)
        Me.ProgressBar_WebTransfer.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar_WebTransfer.TabIndex = 203
        '
        'lbl_WP_Transfer
        '
        Me.lbl_WP_Transfer.AutoSize = True
        Me.lbl_WP_Transfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_WP_Transfer.Location = New System.Drawing.Point(166, 333)
        Me.lbl_WP_Transfer.Name = "lbl_WP_Transfer"
        Me.lbl_WP_Transfer.Size = New System.Drawing.Size(66, 16)
        Me.lbl_WP_Transfer.TabIndex = 202
        Me.lbl_WP_Transfer.Text = "Transfer"
        '
        'GBox_ReadFlashSPI
        '
        Me.GBox_ReadFlashSPI.Controls.Add(Me.lbl_FlashRead_NByte)
        Me.GBox_ReadFlashSPI.Controls.Add(Me.txt_FlashRead_NByte)
        Me.GBox_ReadFlashSPI.Controls.Add(Me.lbl_FlashRead_Addr)
        Me.GBox_ReadFlashSPI.Controls.Add(Me.txt_FlashRead_Addr)
        Me.GBox_ReadFlashSPI.Controls.Add(Me.bt_ReadWebPagesFromFlashSPI)
        Me.GBox_ReadFlashSPI.Location = New System.Drawing.Point(9, 403)
        Me.GBox_ReadFlashSPI.Name = "GBox_ReadFlashSPI"
        Me.GBox_ReadFlashSPI.Size = New System.Drawing.Size(311, 82)
        Me.GBox_ReadFlashSPI.TabIndex = 201
        Me.GBox_ReadFlashSPI.TabStop = False
        Me.GBox_ReadFlashSPI.Text = "Lettura Flash SPI"
        '
        'lbl_FlashRead_NByte
        '
        Me.lbl_FlashRead_NByte.AutoSize = True
        Me.lbl_FlashRead_NByte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FlashRead_NByte.Location = New System.Drawing.Point(6, 50)
        Me.lbl_FlashRead_NByte.Name = "lbl_FlashRead_NByte"
        Me.lbl_FlashRead_NByte.Size = New System.Drawing.Size(39, 13)
        Me.lbl_FlashRead_NByte.TabIndex = 205
        Me.lbl_FlashRead_NByte.Text = "N.Byte"
        '
        'txt_FlashRead_NByte
        '
        Me.txt_FlashRead_NByte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_FlashRead_NByte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FlashRead_NByte.Location = New System.Drawing.Point(75, 45)
        Me.txt_FlashRead_NByte.Name = "txt_FlashRead_NByte"
        Me.txt_FlashRead_NByte.Size = New System.Drawing.Size(77, 22)
        Me.txt_FlashRead_NByte.TabIndex = 204
        Me.txt_FlashRead_NByte.Text = "128"
        Me.txt_FlashRead_NByte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_FlashRead_Addr
        '
        Me.lbl_FlashRead_Addr.AutoSize = True
        Me.lbl_FlashRead_Addr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FlashRead_Addr.Location = New System.Drawing.Point(4, 25)
        Me.lbl_FlashRead_Addr.Name = "lbl_FlashRead_Addr"
        Me.lbl_FlashRead_Addr.Size = New System.Drawing.Size(45, 13)
        Me.lbl_FlashRead_Addr.TabIndex = 203
        Me.lbl_FlashRead_Addr.Text = "Indirizzo"
        '
        'txt_FlashRead_Addr
        '
        Me.txt_FlashRead_Addr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_FlashRead_Addr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FlashRead_Addr.Location = New System.Drawing.Point(55, 20)
        Me.txt_FlashRead_Addr.Name = "txt_FlashRead_Addr"
        Me.txt_FlashRead_Addr.Size = New System.Drawing.Size(97, 22)
        Me.txt_FlashRead_Addr.TabIndex = 202
        Me.txt_FlashRead_Addr.Text = "&h20300"
        Me.txt_FlashRead_Addr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bt_ReadWebPagesFromFlashSPI
        '
        Me.bt_ReadWebPagesFromFlashSPI.Location = New System.Drawing.Point(159, 20)
        Me.bt_ReadWebPagesFromFlashSPI.Name = "bt_ReadWebPagesFromFlashSPI"
        Me.bt_ReadWebPagesFromFlashSPI.Size = New System.Drawing.Size(132, 47)
        Me.bt_ReadWebPagesFromFlashSPI.TabIndex = 200
        Me.bt_ReadWebPagesFromFlashSPI.Text = "Leggi pagina web da Flash SPI"
        Me.bt_ReadWebPagesFromFlashSPI.UseVisualStyleBackColor = True
        '
        'lbl_WP_Send
        '
        Me.lbl_WP_Send.AutoSize = True
        Me.lbl_WP_Send.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_WP_Send.Location = New System.Drawing.Point(166, 305)
        Me.lbl_WP_Send.Name = "lbl_WP_Send"
        Me.lbl_WP_Send.Size = New System.Drawing.Size(44, 16)
        Me.lbl_WP_Send.TabIndex = 199
        Me.lbl_WP_Send.Text = "Send"
        '
        'lbl_WP_Erase
        '
        Me.lbl_WP_Erase.AutoSize = True
        Me.lbl_WP_Erase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_WP_Erase.Location = New System.Drawing.Point(165, 272)
        Me.lbl_WP_Erase.Name = "lbl_WP_Erase"
        Me.lbl_WP_Erase.Size = New System.Drawing.Size(49, 16)
        Me.lbl_WP_Erase.TabIndex = 198
        Me.lbl_WP_Erase.Text = "Erase"
        '
        'lbl_WP_Connect
        '
        Me.lbl_WP_Connect.AutoSize = True
        Me.lbl_WP_Connect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_WP_Connect.Location = New System.Drawing.Point(165, 241)
        Me.lbl_WP_Connect.Name = "lbl_WP_Connect"
        Me.lbl_WP_Connect.Size = New System.Drawing.Size(64, 16)
        Me.lbl_WP_Connect.TabIndex = 197
        Me.lbl_WP_Connect.Text = "Connect"
        '
        'ProgressBar_WebErase
        '
        Me.ProgressBar_WebErase.Location = New System.Drawing.Point(271, 272)
        Me.ProgressBar_WebErase.Name = "ProgressBar_WebErase"
        Me.ProgressBar_WebErase.Size = New System.Drawing.Size(92, 17)
        Me.ProgressBar_WebErase.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar_WebErase.TabIndex = 196
        '
        'bt_SendWebPages
        '
        Me.bt_SendWebPages.BackColor = System.Drawing.Color.LightGray
        Me.bt_SendWebPages.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bt_SendWebPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bt_SendWebPages.Location = New System.Drawing.Point(9, 235)
        Me.bt_SendWebPages.Name = "bt_SendWebPages"
        Me.bt_SendWebPages.Size = New System.Drawing.Size(106, 47)
        Me.bt_SendWebPages.TabIndex = 194
        Me.bt_SendWebPages.Text = "Send web pages"
        Me.bt_SendWebPages.UseVisualStyleBackColor = False
        '
        'btTryWeb1
        '
        Me.btTryWeb1.Location = New System.Drawing.Point(392, 403)
        Me.btTryWeb1.Name = "btTryWeb1"
        Me.btTryWeb1.Size = New System.Drawing.Size(95, 25)
        Me.btTryWeb1.TabIndex = 193
        Me.btTryWeb1.Text = "Prova Split"
        Me.btTryWeb1.UseVisualStyleBackColor = True
        Me.btTryWeb1.Visible = False
        '
        'ProgressBar_WebPageLoad
        '
        Me.ProgressBar_WebPageLoad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar_WebPageLoad.Location = New System.Drawing.Point(271, 303)
        Me.ProgressBar_WebPageLoad.Name = "ProgressBar_WebPageLoad"
        Me.ProgressBar_WebPageLoad.Size = New System.Drawing.Size(189, 17)
        Me.ProgressBar_WebPageLoad.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar_WebPageLoad.TabIndex = 192
        '
        'ListBox_WebFiles
        '
        Me.ListBox_WebFiles.FormattingEnabled = True
        Me.ListBox_WebFiles.HorizontalScrollbar = True
        Me.ListBox_WebFiles.ItemHeight = 15
        Me.ListBox_WebFiles.Items.AddRange(New Object() {""})
        Me.ListBox_WebFiles.Location = New System.Drawing.Point(239, 56)
        Me.ListBox_WebFiles.Name = "ListBox_WebFiles"
        Me.ListBox_WebFiles.Size = New System.Drawing.Size(234, 154)
        Me.ListBox_WebFiles.TabIndex = 191
        '
        'lbl_WebPage_Dir
        '
        Me.lbl_WebPage_Dir.AutoSize = True
        Me.lbl_WebPage_Dir.Location = New System.Drawing.Point(6, 12)
        Me.lbl_WebPage_Dir.Name = "lbl_WebPage_Dir"
        Me.lbl_WebPage_Dir.Size = New System.Drawing.Size(48, 15)
        Me.lbl_WebPage_Dir.TabIndex = 190
        Me.lbl_WebPage_Dir.Text = "Folder"
        '
        'btWebPage_SelectDir
        '
        Me.btWebPage_SelectDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btWebPage_SelectDir.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btWebPage_SelectDir.Location = New System.Drawing.Point(477, 30)
        Me.btWebPage_SelectDir.Name = "btWebPage_SelectDir"
        Me.btWebPage_SelectDir.Size = New System.Drawing.Size(28, 23)
        Me.btWebPage_SelectDir.TabIndex = 189
        Me.btWebPage_SelectDir.Text = "..."
        Me.btWebPage_SelectDir.UseVisualStyleBackColor = True
        '
        'txt_WebPage_Dir
        '
        Me.txt_WebPage_Dir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_WebPage_Dir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_WebPage_Dir.Location = New System.Drawing.Point(6, 30)
        Me.txt_WebPage_Dir.Name = "txt_WebPage_Dir"
        Me.txt_WebPage_Dir.Size = New System.Drawing.Size(467, 20)
        Me.txt_WebPage_Dir.TabIndex = 188
        '
        'bt_ReadWebPages
        '
        Me.bt_ReadWebPages.BackColor = System.Drawing.Color.LightGray
        Me.bt_ReadWebPages.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bt_ReadWebPages.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bt_ReadWebPages.Location = New System.Drawing.Point(6, 71)
        Me.bt_ReadWebPages.Name = "bt_ReadWebPages"
        Me.bt_ReadWebPages.Size = New System.Drawing.Size(106, 54)
        Me.bt_ReadWebPages.TabIndex = 0
        Me.bt_ReadWebPages.Text = "Read Web Pages from Folder"
        Me.bt_ReadWebPages.UseVisualStyleBackColor = False
        '
        'TPage_ReadDevID
        '
        Me.TPage_ReadDevID.Controls.Add(Me.Panel_ReadDevID)
        Me.TPage_ReadDevID.Location = New System.Drawing.Point(4, 44)
        Me.TPage_ReadDevID.Name = "TPage_ReadDevID"
        Me.TPage_ReadDevID.Padding = New System.Windows.Forms.Padding(3)
        Me.TPage_ReadDevID.Size = New System.Drawing.Size(510, 495)
        Me.TPage_ReadDevID.TabIndex = 6
        Me.TPage_ReadDevID.Text = "Read Device ID"
        Me.TPage_ReadDevID.UseVisualStyleBackColor = True
        '
        'Panel_ReadDevID
        '
        Me.Panel_ReadDevID.Controls.Add(Me.Panel10)
        Me.Panel_ReadDevID.Controls.Add(Me.TextBox1)
        Me.Panel_ReadDevID.Controls.Add(Me.bt_ReadDevID)
        Me.Panel_ReadDevID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_ReadDevID.Location = New System.Drawing.Point(3, 3)
        Me.Panel_ReadDevID.Name = "Panel_ReadDevID"
        Me.Panel_ReadDevID.Size = New System.Drawing.Size(504, 489)
        Me.Panel_ReadDevID.TabIndex = 0
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.Panel10.Controls.Add(Me.Pic_Led_ReadID_Status)
        Me.Panel10.Controls.Add(Me.Label10)
        Me.Panel10.Controls.Add(Me.txt_ReadDevID_ID)
        Me.Panel10.Controls.Add(Me.Label12)
        Me.Panel10.Controls.Add(Me.txt_ReadDevID_BoardType)
        Me.Panel10.Controls.Add(Me.brReadDevID)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(504, 489)
        Me.Panel10.TabIndex = 181
        '
        'Pic_Led_ReadID_Status
        '
        Me.Pic_Led_ReadID_Status.BackColor = System.Drawing.Color.DarkGray
        Me.Pic_Led_ReadID_Status.Location = New System.Drawing.Point(77, 103)
        Me.Pic_Led_ReadID_Status.Name = "Pic_Led_ReadID_Status"
        Me.Pic_Led_ReadID_Status.Size = New System.Drawing.Size(14, 14)
        Me.Pic_Led_ReadID_Status.TabIndex = 204
        Me.Pic_Led_ReadID_Status.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label10.Location = New System.Drawing.Point(112, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 16)
        Me.Label10.TabIndex = 183
        Me.Label10.Text = "Board Type"
        '
        'txt_ReadDevID_ID
        '
        Me.txt_ReadDevID_ID.BackColor = System.Drawing.Color.Cornsilk
        Me.txt_ReadDevID_ID.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ReadDevID_ID.Location = New System.Drawing.Point(113, 232)
        Me.txt_ReadDevID_ID.Name = "txt_ReadDevID_ID"
        Me.txt_ReadDevID_ID.ReadOnly = True
        Me.txt_ReadDevID_ID.Size = New System.Drawing.Size(280, 26)
        Me.txt_ReadDevID_ID.TabIndex = 184
        Me.txt_ReadDevID_ID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label12.Location = New System.Drawing.Point(112, 213)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.TabIndex = 185
        Me.Label12.Text = "ID Code"
        '
        'txt_ReadDevID_BoardType
        '
        Me.txt_ReadDevID_BoardType.BackColor = System.Drawing.Color.Cornsilk
        Me.txt_ReadDevID_BoardType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ReadDevID_BoardType.Location = New System.Drawing.Point(113, 100)
        Me.txt_ReadDevID_BoardType.Multiline = True
        Me.txt_ReadDevID_BoardType.Name = "txt_ReadDevID_BoardType"
        Me.txt_ReadDevID_BoardType.ReadOnly = True
        Me.txt_ReadDevID_BoardType.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_ReadDevID_BoardType.Size = New System.Drawing.Size(280, 100)
        Me.txt_ReadDevID_BoardType.TabIndex = 180
        '
        'brReadDevID
        '
        Me.brReadDevID.BackColor = System.Drawing.Color.LightGray
        Me.brReadDevID.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.brReadDevID.ForeColor = System.Drawing.Color.Navy
        Me.brReadDevID.Location = New System.Drawing.Point(20, 16)
        Me.brReadDevID.Name = "brReadDevID"
        Me.brReadDevID.Size = New System.Drawing.Size(85, 44)
        Me.brReadDevID.TabIndex = 175
        Me.brReadDevID.Text = "Read ID"
        Me.brReadDevID.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Cornsilk
        Me.TextBox1.Location = New System.Drawing.Point(113, 100)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(220, 100)
        Me.TextBox1.TabIndex = 180
        '
        'bt_ReadDevID
        '
        Me.bt_ReadDevID.Enabled = False
        Me.bt_ReadDevID.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_ReadDevID.ForeColor = System.Drawing.Color.Navy
        Me.bt_ReadDevID.Location = New System.Drawing.Point(20, 26)
        Me.bt_ReadDevID.Name = "bt_ReadDevID"
        Me.bt_ReadDevID.Size = New System.Drawing.Size(85, 44)
        Me.bt_ReadDevID.TabIndex = 175
        Me.bt_ReadDevID.Text = "Read ID"
        Me.bt_ReadDevID.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripLblDate, Me.StripLang, Me.StripRxCounter, Me.ToolStripRxLed, Me.ToolStripUpdatesStatus, Me.ToolStripProgressBar_WebUpdates, Me.StripCompany})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 570)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(524, 24)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StripLblDate
        '
        Me.StripLblDate.AutoSize = False
        Me.StripLblDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.StripLblDate.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.StripLblDate.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StripLblDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripLblDate.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.StripLblDate.Name = "StripLblDate"
        Me.StripLblDate.Size = New System.Drawing.Size(160, 19)
        '
        'StripLang
        '
        Me.StripLang.AutoSize = False
        Me.StripLang.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StripLang.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Lang1_ToolStripMenuItem, Me.Lang2_ToolStripMenuItem, Me.Lang3_ToolStripMenuItem, Me.Lang4_ToolStripMenuItem, Me.Lang5_ToolStripMenuItem, Me.Lang6_ToolStripMenuItem, Me.Lang7_ToolStripMenuItem})
        Me.StripLang.Enabled = False
        Me.StripLang.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StripLang.Name = "StripLang"
        Me.StripLang.Size = New System.Drawing.Size(100, 22)
        Me.StripLang.Text = "English"
        Me.StripLang.Visible = False
        '
        'Lang1_ToolStripMenuItem
        '
        Me.Lang1_ToolStripMenuItem.Name = "Lang1_ToolStripMenuItem"
        Me.Lang1_ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.Lang1_ToolStripMenuItem.Text = "Italiano"
        '
        'Lang2_ToolStripMenuItem
        '
        Me.Lang2_ToolStripMenuItem.Name = "Lang2_ToolStripMenuItem"
        Me.Lang2_ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.Lang2_ToolStripMenuItem.Text = "English"
        '
        'Lang3_ToolStripMenuItem
        '
        Me.Lang3_ToolStripMenuItem.Name = "Lang3_ToolStripMenuItem"
        Me.Lang3_ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.Lang3_ToolStripMenuItem.Text = "Deutsch"
        Me.Lang3_ToolStripMenuItem.Visible = False
        '
        'Lang4_ToolStripMenuItem
        '
        Me.Lang4_ToolStripMenuItem.Name = "Lang4_ToolStripMenuItem"
        Me.Lang4_ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.Lang4_ToolStripMenuItem.Text = "Français"
        Me.Lang4_ToolStripMenuItem.Visible = False
        '
        'Lang5_ToolStripMenuItem
        '
        Me.Lang5_ToolStripMenuItem.Name = "Lang5_ToolStripMenuItem"
        Me.Lang5_ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.Lang5_ToolStripMenuItem.Text = "Português"
        Me.Lang5_ToolStripMenuItem.Visible = False
        '
        'Lang6_ToolStripMenuItem
        '
        Me.Lang6_ToolStripMenuItem.Name = "Lang6_ToolStripMenuItem"
        Me.Lang6_ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.Lang6_ToolStripMenuItem.Text = "Español"
    End Sub

End Class
