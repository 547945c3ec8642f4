<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMB_Calc_CRC
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMB_Calc_CRC))
        Me.btExit = New System.Windows.Forms.Button()
        Me.txtModbus = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btCalcCRC = New System.Windows.Forms.Button()
        Me.txtCrcCalculated = New System.Windows.Forms.TextBox()
        Me.txtCompleteMessage = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btExit
        '
        Me.btExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExit.Location = New System.Drawing.Point(359, 147)
        Me.btExit.Name = "btExit"
        Me.btExit.Size = New System.Drawing.Size(88, 31)
        Me.btExit.TabIndex = 0
        Me.btExit.Text = "Chiudi"
        Me.btExit.UseVisualStyleBackColor = True
        '
        'txtModbus
        '
        Me.txtModbus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtModbus.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModbus.Location = New System.Drawing.Point(9, 26)
        Me.txtModbus.Name = "txtModbus"
        Me.txtModbus.Size = New System.Drawing.Size(437, 24)
        Me.txtModbus.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Messaggio Modbus (senza crc)"
        '
        'btCalcCRC
        '
        Me.btCalcCRC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCalcCRC.Location = New System.Drawing.Point(9, 58)
        Me.btCalcCRC.Name = "btCalcCRC"
        Me.btCalcCRC.Size = New System.Drawing.Size(106, 36)
        Me.btCalcCRC.TabIndex = 3
        Me.btCalcCRC.Text = "Calcola CRC"
        Me.btCalcCRC.UseVisualStyleBackColor = True
        '
        'txtCrcCalculated
        '
        Me.txtCrcCalculated.BackColor = System.Drawing.Color.Bisque
        Me.txtCrcCalculated.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCrcCalculated.Location = New System.Drawing.Point(144, 65)
        Me.txtCrcCalculated.Name = "txtCrcCalculated"
        Me.txtCrcCalculated.Size = New System.Drawing.Size(66, 26)
        Me.txtCrcCalculated.TabIndex = 4
        '
        'txtCompleteMessage
        '
        Me.txtCompleteMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCompleteMessage.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompleteMessage.Location = New System.Drawing.Point(9, 117)
        Me.txtCompleteMessage.Name = "txtCompleteMessage"
        Me.txtCompleteMessage.Size = New System.Drawing.Size(437, 24)
        Me.txtCompleteMessage.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Esempio Automazione"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Messaggio Modbus (con crc)"
        '
        'frmMB_Calc_CRC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(458, 182)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCompleteMessage)
        Me.Controls.Add(Me.txtCrcCalculated)
        Me.Controls.Add(Me.btCalcCRC)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtModbus)
        Me.Controls.Add(Me.btExit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMB_Calc_CRC"
        Me.Text = "Modbus RTU CRC calculator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btExit As System.Windows.Forms.Button
    Friend WithEvents txtModbus As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btCalcCRC As System.Windows.Forms.Button
    Friend WithEvents txtCrcCalculated As System.Windows.Forms.TextBox
    Friend WithEvents txtCompleteMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
