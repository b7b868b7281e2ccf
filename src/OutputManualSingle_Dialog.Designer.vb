<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputManualSingle_Dialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(OutputManualSingle_Dialog))
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Cb_VehicleInt = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Cb_WorkignWid = New System.Windows.Forms.ComboBox()
        Me.Cb_Containment = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Tb_SetBack = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Tb_DrarovioInAdv = New System.Windows.Forms.TextBox()
        Me.Tb_EdChain = New System.Windows.Forms.TextBox()
        Me.Tb_StChain = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_Cancel
        '
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Location = New System.Drawing.Point(12, 401)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(240, 23)
        Me.Button_Cancel.TabIndex = 31
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(251, 460)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(15, 15)
        Me.Panel1.TabIndex = 29
        '
        'Button_OK
        '
        Me.Button_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_OK.Location = New System.Drawing.Point(12, 437)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(240, 23)
        Me.Button_OK.TabIndex = 28
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Cb_VehicleInt)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Cb_WorkignWid)
        Me.GroupBox2.Controls.Add(Me.Cb_Containment)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Tb_SetBack)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.Tb_DrarovioInAdv)
        Me.GroupBox2.Controls.Add(Me.Tb_EdChain)
        Me.GroupBox2.Controls.Add(Me.Tb_StChain)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 372)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Chainages and offset:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(32, 334)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Vehicle Intrusion (VI):"
        '
        'Cb_VehicleInt
        '
        Me.Cb_VehicleInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_VehicleInt.FormattingEnabled = True
        Me.Cb_VehicleInt.Items.AddRange(New Object() {"N/A", "VI1", "VI2", "VI3", "VI4", "VI5", "VI6", "VI7", "VI8"})
        Me.Cb_VehicleInt.Location = New System.Drawing.Point(152, 331)
        Me.Cb_VehicleInt.Name = "Cb_VehicleInt"
        Me.Cb_VehicleInt.Size = New System.Drawing.Size(64, 21)
        Me.Cb_VehicleInt.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(32, 301)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Working widths (WW):"
        '
        'Cb_WorkignWid
        '
        Me.Cb_WorkignWid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_WorkignWid.FormattingEnabled = True
        Me.Cb_WorkignWid.Items.AddRange(New Object() {"W1", "W2", "W3", "W4", "W5", "W6", "W7"})
        Me.Cb_WorkignWid.Location = New System.Drawing.Point(152, 298)
        Me.Cb_WorkignWid.Name = "Cb_WorkignWid"
        Me.Cb_WorkignWid.Size = New System.Drawing.Size(64, 21)
        Me.Cb_WorkignWid.TabIndex = 21
        '
        'Cb_Containment
        '
        Me.Cb_Containment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_Containment.FormattingEnabled = True
        Me.Cb_Containment.Items.AddRange(New Object() {"N1", "N2", "H1", "H2", "H3", "H4a", "H4b"})
        Me.Cb_Containment.Location = New System.Drawing.Point(152, 265)
        Me.Cb_Containment.Name = "Cb_Containment"
        Me.Cb_Containment.Size = New System.Drawing.Size(64, 21)
        Me.Cb_Containment.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 224)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Set back from PSB:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(32, 267)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 13)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Containment levels:"
        '
        'Tb_SetBack
        '
        Me.Tb_SetBack.Location = New System.Drawing.Point(152, 221)
        Me.Tb_SetBack.Name = "Tb_SetBack"
        Me.Tb_SetBack.Size = New System.Drawing.Size(64, 20)
        Me.Tb_SetBack.TabIndex = 14
        Me.Tb_SetBack.Text = "2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 135)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "DRAROVIO in advance:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 194)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "End chainage:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Violet
        Me.Label15.Location = New System.Drawing.Point(12, 258)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(23, 31)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "•"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Start chainage:"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(18, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(200, 90)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'Tb_DrarovioInAdv
        '
        Me.Tb_DrarovioInAdv.Location = New System.Drawing.Point(152, 132)
        Me.Tb_DrarovioInAdv.Name = "Tb_DrarovioInAdv"
        Me.Tb_DrarovioInAdv.Size = New System.Drawing.Size(64, 20)
        Me.Tb_DrarovioInAdv.TabIndex = 8
        Me.Tb_DrarovioInAdv.Text = "10"
        '
        'Tb_EdChain
        '
        Me.Tb_EdChain.Location = New System.Drawing.Point(152, 191)
        Me.Tb_EdChain.Name = "Tb_EdChain"
        Me.Tb_EdChain.Size = New System.Drawing.Size(64, 20)
        Me.Tb_EdChain.TabIndex = 6
        Me.Tb_EdChain.Text = "3"
        '
        'Tb_StChain
        '
        Me.Tb_StChain.Location = New System.Drawing.Point(152, 161)
        Me.Tb_StChain.Name = "Tb_StChain"
        Me.Tb_StChain.Size = New System.Drawing.Size(64, 20)
        Me.Tb_StChain.TabIndex = 4
        Me.Tb_StChain.Text = "1.5"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.IndianRed
        Me.Label6.Location = New System.Drawing.Point(12, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 31)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "•"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label7.Location = New System.Drawing.Point(12, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 31)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "•"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.MediumSeaGreen
        Me.Label8.Location = New System.Drawing.Point(12, 155)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 31)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "•"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkOrange
        Me.Label5.Location = New System.Drawing.Point(12, 214)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 31)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "•"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Violet
        Me.Label12.Location = New System.Drawing.Point(12, 324)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 31)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "•"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Violet
        Me.Label11.Location = New System.Drawing.Point(12, 291)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(23, 31)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "•"
        '
        'OutputManualSingle_Dialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(264, 476)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button_OK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "OutputManualSingle_Dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Output Manual Single:"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_Cancel As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button_OK As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Tb_DrarovioInAdv As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Tb_EdChain As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Tb_StChain As TextBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Tb_SetBack As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Cb_Containment As ComboBox
    Friend WithEvents Cb_WorkignWid As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Cb_VehicleInt As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
End Class
