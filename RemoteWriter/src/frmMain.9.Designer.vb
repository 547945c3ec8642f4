Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripUpdatesStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txt_Network_Mode As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Network_Mode As System.Windows.Forms.Label
    Friend WithEvents TP_AuxData As System.Windows.Forms.TabPage
    Friend WithEvents Panel_DevInfo_AuxData3 As System.Windows.Forms.Panel
    Friend WithEvents lblDevInfo_AuxData3 As System.Windows.Forms.Label
    Friend WithEvents lblDevInfo_AuxData3_Val As System.Windows.Forms.Label
    Friend WithEvents txtDevInfo_AuxData3_Val As System.Windows.Forms.TextBox
    Friend WithEvents Panel_DevInfo_AuxData2 As System.Windows.Forms.Panel
    Friend WithEvents lblDevInfo_AuxData2 As System.Windows.Forms.Label
    Friend WithEvents lblDevInfo_AuxData2_Val As System.Windows.Forms.Label
    Friend WithEvents txtDevInfo_AuxData2_Val As System.Windows.Forms.TextBox
    Friend WithEvents bt_DevInfo_ReqAuxData As System.Windows.Forms.Button

    Friend WithEvents Panel_DevInfo_AuxData1 As System.Windows.Forms.Panel
    Friend WithEvents lblDevInfo_AuxData1 As System.Windows.Forms.Label
    Friend WithEvents lblDevInfo_AuxData1_Val As System.Windows.Forms.Label
    Friend WithEvents txtDevInfo_AuxData1_Val As System.Windows.Forms.TextBox
    Friend WithEvents lblDevInfo_AuxData1_Valid As System.Windows.Forms.Label
    Friend WithEvents Pic_Led_Aux_Data_Valid_3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblDevInfo_AuxData3_Valid As System.Windows.Forms.Label
    Friend WithEvents Pic_Led_Aux_Data_Valid_2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblDevInfo_AuxData2_Valid As System.Windows.Forms.Label
    Friend WithEvents Pic_Led_Aux_Data_Valid_1 As System.Windows.Forms.PictureBox

    Friend WithEvents txtDevInfo_VBattBackup As System.Windows.Forms.TextBox
    Friend WithEvents lblDevInfo_VBattBackup As System.Windows.Forms.Label
    Friend WithEvents txtDevInfo_VBattMain As System.Windows.Forms.TextBox
    Friend WithEvents lblDevInfo_VBattMain As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtDevInfo_Modem_FW As System.Windows.Forms.TextBox

End Class
