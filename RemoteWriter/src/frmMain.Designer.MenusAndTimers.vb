Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Lang6_ToolStripMenuItem.Visible = False
        '
        'Lang7_ToolStripMenuItem
        '
        Me.Lang7_ToolStripMenuItem.Name = "Lang7_ToolStripMenuItem"
        Me.Lang7_ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.Lang7_ToolStripMenuItem.Text = "ΕΛΛΗΝΙΚΑ"
        Me.Lang7_ToolStripMenuItem.Visible = False
        '
        'StripRxCounter
        '
        Me.StripRxCounter.AutoSize = False
        Me.StripRxCounter.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StripRxCounter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StripRxCounter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripRxCounter.Name = "StripRxCounter"
        Me.StripRxCounter.Size = New System.Drawing.Size(80, 19)
        Me.StripRxCounter.ToolTipText = "Rx Ok / Rx Error"
        Me.StripRxCounter.Visible = False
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
        'ToolStripUpdatesStatus
        '
        Me.ToolStripUpdatesStatus.BackColor = System.Drawing.Color.PeachPuff
        Me.ToolStripUpdatesStatus.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripUpdatesStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.ToolStripUpdatesStatus.Name = "ToolStripUpdatesStatus"
        Me.ToolStripUpdatesStatus.Size = New System.Drawing.Size(122, 19)
        Me.ToolStripUpdatesStatus.Text = "checking for updates"
        Me.ToolStripUpdatesStatus.ToolTipText = "automatic web updates for the RemoteWriter program"
        '
        'ToolStripProgressBar_WebUpdates
        '
        Me.ToolStripProgressBar_WebUpdates.ForeColor = System.Drawing.Color.DarkOrange
        Me.ToolStripProgressBar_WebUpdates.MarqueeAnimationSpeed = 0
        Me.ToolStripProgressBar_WebUpdates.Maximum = 0
        Me.ToolStripProgressBar_WebUpdates.Name = "ToolStripProgressBar_WebUpdates"
        Me.ToolStripProgressBar_WebUpdates.Size = New System.Drawing.Size(80, 18)
        Me.ToolStripProgressBar_WebUpdates.Step = 1
        Me.ToolStripProgressBar_WebUpdates.ToolTipText = "WebUpdates: check  in progress..."
        Me.ToolStripProgressBar_WebUpdates.Visible = False
        '
        'StripCompany
        '
        Me.StripCompany.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StripCompany.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StripCompany.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripCompany.Name = "StripCompany"
        Me.StripCompany.Size = New System.Drawing.Size(227, 19)
        Me.StripCompany.Spring = True
        Me.StripCompany.Text = "DalveRo Veldedor srl"
        Me.StripCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimerBoardInterrogation
        '
        Me.TimerBoardInterrogation.Interval = 500
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateToolStripMenuItem, Me.UtilityToolStripMenuItem, Me.ExitToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(524, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChekWebUpdatesToolStripMenuItem, Me.AutomaticUpdatesToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.UpdateToolStripMenuItem.Text = "&File"
        '
        'ChekWebUpdatesToolStripMenuItem
        '
        Me.ChekWebUpdatesToolStripMenuItem.Name = "ChekWebUpdatesToolStripMenuItem"
        Me.ChekWebUpdatesToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ChekWebUpdatesToolStripMenuItem.Text = "&Check web updates"
        '
        'AutomaticUpdatesToolStripMenuItem
        '
        Me.AutomaticUpdatesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox_AutomaticUpdatesEnable})
        Me.AutomaticUpdatesToolStripMenuItem.Name = "AutomaticUpdatesToolStripMenuItem"
        Me.AutomaticUpdatesToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.AutomaticUpdatesToolStripMenuItem.Text = "Automatic Updates"
        '
        'ToolStripComboBox_AutomaticUpdatesEnable
        '
        Me.ToolStripComboBox_AutomaticUpdatesEnable.Items.AddRange(New Object() {"Enabled", "Disabled"})
        Me.ToolStripComboBox_AutomaticUpdatesEnable.Name = "ToolStripComboBox_AutomaticUpdatesEnable"
        Me.ToolStripComboBox_AutomaticUpdatesEnable.Size = New System.Drawing.Size(121, 23)
        Me.ToolStripComboBox_AutomaticUpdatesEnable.Text = "Enabled"
        Me.ToolStripComboBox_AutomaticUpdatesEnable.ToolTipText = "Enable/Disable automatic updates at startup."
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(177, 22)
        Me.ExitToolStripMenuItem1.Text = "&Exit"
        '
        'UtilityToolStripMenuItem
        '
        Me.UtilityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModbusInterrogationToolStripMenuItem, Me.ModbusCRCCalculatorToolStripMenuItem})
        Me.UtilityToolStripMenuItem.Name = "UtilityToolStripMenuItem"
        Me.UtilityToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.UtilityToolStripMenuItem.Text = "&Utility"
        '
        'ModbusInterrogationToolStripMenuItem
        '
        Me.ModbusInterrogationToolStripMenuItem.Name = "ModbusInterrogationToolStripMenuItem"
        Me.ModbusInterrogationToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ModbusInterrogationToolStripMenuItem.Text = "Modbus Interrogation"
        '
        'ModbusCRCCalculatorToolStripMenuItem
        '
        Me.ModbusCRCCalculatorToolStripMenuItem.Name = "ModbusCRCCalculatorToolStripMenuItem"
        Me.ModbusCRCCalculatorToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ModbusCRCCalculatorToolStripMenuItem.Text = "Modbus CRC calculator"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LicenseToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItem1.Text = "?"
        '
        'LicenseToolStripMenuItem
        '
        Me.LicenseToolStripMenuItem.Name = "LicenseToolStripMenuItem"
        Me.LicenseToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.LicenseToolStripMenuItem.Text = "License"
        '
        'TimerSerialPort
        '
        Me.TimerSerialPort.Interval = 50
        '
        'TimerClock
        '
        Me.TimerClock.Enabled = True
        Me.TimerClock.Interval = 1000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 594)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(400, 570)
        Me.Name = "frmMain"
        Me.Text = "RemoteWriter"
        Me.Panel1.ResumeLayout(False)
        Me.TC1.ResumeLayout(False)
        Me.TPage_FW_Update.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.Pic_Led_Reconnect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_MicroUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_FirmwareWrite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_Transfer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_EraseFlash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_Connect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_ReadFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_FW_Updated.ResumeLayout(False)
        Me.Panel_FW_Updated.PerformLayout()
        Me.PanelDevConnected.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel_FWUpd_InsertNewIp.ResumeLayout(False)
        Me.Panel_FWUpd_InsertNewIp.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TPage_FW_Verify.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.Pic_Led_Verify_ReadAndVerify, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_Verify_Connect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_Verify_ReadFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel_Verify_Result.ResumeLayout(False)
        Me.Panel_Verify_Result.PerformLayout()
        Me.GBox_VerifyOptions.ResumeLayout(False)
        Me.GBox_VerifyOptions.PerformLayout()
        Me.TPage_Communication.ResumeLayout(False)
        Me.Panel_TryChr.ResumeLayout(False)
        Me.Panel_TryChr.PerformLayout()
        Me.Panel_Interface.ResumeLayout(False)
        Me.TabControlInterface.ResumeLayout(False)
        Me.TP_SerialPort.ResumeLayout(False)
        Me.TP_SerialPort.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Serial_Baud.ResumeLayout(False)
        Me.Panel_Serial_Baud.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP_Ethernet.ResumeLayout(False)
        Me.TP_Ethernet.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TPage_ProgramFile.ResumeLayout(False)
        Me.PanelReadFile.ResumeLayout(False)
        Me.PanelReadFile.PerformLayout()
        Me.Panel_DB_Read.ResumeLayout(False)
        Me.Panel_DB_Read.PerformLayout()
        Me.TPage_DeviceInfo.ResumeLayout(False)
        Me.GBox_Dance.ResumeLayout(False)
        Me.GBox_Dance.PerformLayout()
        Me.TCDevInfo.ResumeLayout(False)
        Me.TPage_Modem_SIM_Info.ResumeLayout(False)
        Me.GBox_Modem_Traffic.ResumeLayout(False)
        Me.GBox_Modem_Traffic.PerformLayout()
        Me.GBox_SIM_Info.ResumeLayout(False)
        Me.GBox_SIM_Info.PerformLayout()
        Me.GBox_ModemInfo.ResumeLayout(False)
        Me.GBox_ModemInfo.PerformLayout()
        Me.TPage_TankInfo.ResumeLayout(False)
        Me.TPage_TankInfo.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel_DevInfo_Tank.ResumeLayout(False)
        Me.Panel_DevInfo_Tank.PerformLayout()
        Me.TPage_SendBoardCmd.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.TPage_GPS_Info.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.TP_AuxData.ResumeLayout(False)
        Me.Panel_DevInfo_AuxData3.ResumeLayout(False)
        Me.Panel_DevInfo_AuxData3.PerformLayout()
        CType(Me.Pic_Led_Aux_Data_Valid_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_DevInfo_AuxData2.ResumeLayout(False)
        Me.Panel_DevInfo_AuxData2.PerformLayout()
        CType(Me.Pic_Led_Aux_Data_Valid_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_DevInfo_AuxData1.ResumeLayout(False)
        Me.Panel_DevInfo_AuxData1.PerformLayout()
        CType(Me.Pic_Led_Aux_Data_Valid_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Rewind_DevInfo.ResumeLayout(False)
        Me.Panel_Rewind_DevInfo.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        CType(Me.Pic_Connection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TPage_WebPages.ResumeLayout(False)
        Me.Panel_WebPage.ResumeLayout(False)
        Me.Panel_WebPage.PerformLayout()
        CType(Me.Pic_Led_WP_Transfer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_WP_Send, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_WP_Erase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_WP_Connect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Led_WP_ReadFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBox_ReadFlashSPI.ResumeLayout(False)
        Me.GBox_ReadFlashSPI.PerformLayout()
        Me.TPage_ReadDevID.ResumeLayout(False)
        Me.Panel_ReadDevID.ResumeLayout(False)
        Me.Panel_ReadDevID.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        CType(Me.Pic_Led_ReadID_Status, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
