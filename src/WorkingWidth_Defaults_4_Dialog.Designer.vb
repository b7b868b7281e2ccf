<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkingWidth_Defaults_4_Dialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WorkingWidth_Defaults_4_Dialog))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Tb_Layer_VehicleInt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tb_Layer_Main = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Tb_Layer_Output = New System.Windows.Forms.TextBox()
        Me.Tb_Layer_WorkingWid = New System.Windows.Forms.TextBox()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Tb_Col_Trans_VhicInt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tb_Col_VhicInt = New System.Windows.Forms.TextBox()
        Me.Pnl_Col_VhicInt = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Tb_Col_Trans_WrkWid = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tb_Col_WrkWid = New System.Windows.Forms.TextBox()
        Me.Pnl_Col_WrkWid = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Tb_Col_Output = New System.Windows.Forms.TextBox()
        Me.Pnl_Col_Output = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Tb_PointSize = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Tb_TextOffset = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Tb_TextHeight = New System.Windows.Forms.TextBox()
        Me.Btn_ResetDefaults = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(392, 513)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(15, 15)
        Me.Panel2.TabIndex = 84
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Tb_Layer_VehicleInt)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Tb_Layer_Main)
        Me.GroupBox1.Controls.Add(Me.Label44)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Tb_Layer_Output)
        Me.GroupBox1.Controls.Add(Me.Tb_Layer_WorkingWid)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 170)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Layers:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 13)
        Me.Label6.TabIndex = 120
        Me.Label6.Text = "Type - Vehicle Intrusion:"
        '
        'Tb_Layer_VehicleInt
        '
        Me.Tb_Layer_VehicleInt.Location = New System.Drawing.Point(145, 126)
        Me.Tb_Layer_VehicleInt.MaxLength = 250
        Me.Tb_Layer_VehicleInt.Name = "Tb_Layer_VehicleInt"
        Me.Tb_Layer_VehicleInt.Size = New System.Drawing.Size(231, 20)
        Me.Tb_Layer_VehicleInt.TabIndex = 119
        Me.Tb_Layer_VehicleInt.Text = "Vehicle Intrusion"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "Layer - Main:"
        '
        'Tb_Layer_Main
        '
        Me.Tb_Layer_Main.Location = New System.Drawing.Point(145, 19)
        Me.Tb_Layer_Main.MaxLength = 250
        Me.Tb_Layer_Main.Name = "Tb_Layer_Main"
        Me.Tb_Layer_Main.Size = New System.Drawing.Size(231, 20)
        Me.Tb_Layer_Main.TabIndex = 117
        Me.Tb_Layer_Main.Text = "CH-Ss251694-M-VehicleRestraintSystems_"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(14, 56)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(75, 13)
        Me.Label44.TabIndex = 43
        Me.Label44.Text = "Type - Output:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 92)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(114, 13)
        Me.Label14.TabIndex = 95
        Me.Label14.Text = "Type - Working Width:"
        '
        'Tb_Layer_Output
        '
        Me.Tb_Layer_Output.Location = New System.Drawing.Point(145, 52)
        Me.Tb_Layer_Output.MaxLength = 250
        Me.Tb_Layer_Output.Name = "Tb_Layer_Output"
        Me.Tb_Layer_Output.Size = New System.Drawing.Size(231, 20)
        Me.Tb_Layer_Output.TabIndex = 42
        Me.Tb_Layer_Output.Text = "Output"
        '
        'Tb_Layer_WorkingWid
        '
        Me.Tb_Layer_WorkingWid.Location = New System.Drawing.Point(145, 88)
        Me.Tb_Layer_WorkingWid.MaxLength = 250
        Me.Tb_Layer_WorkingWid.Name = "Tb_Layer_WorkingWid"
        Me.Tb_Layer_WorkingWid.Size = New System.Drawing.Size(231, 20)
        Me.Tb_Layer_WorkingWid.TabIndex = 94
        Me.Tb_Layer_WorkingWid.Text = "Working Width"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Location = New System.Drawing.Point(12, 490)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(200, 23)
        Me.Button_Cancel.TabIndex = 85
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(412, 495)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(15, 15)
        Me.Panel1.TabIndex = 83
        '
        'Button_OK
        '
        Me.Button_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_OK.Location = New System.Drawing.Point(212, 490)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(200, 23)
        Me.Button_OK.TabIndex = 82
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.Tb_Col_Trans_VhicInt)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Tb_Col_VhicInt)
        Me.GroupBox6.Controls.Add(Me.Pnl_Col_VhicInt)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.Tb_Col_Trans_WrkWid)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Tb_Col_WrkWid)
        Me.GroupBox6.Controls.Add(Me.Pnl_Col_WrkWid)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Tb_Col_Output)
        Me.GroupBox6.Controls.Add(Me.Pnl_Col_Output)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 188)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(400, 140)
        Me.GroupBox6.TabIndex = 87
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Colours:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(273, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "%"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(286, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 101
        Me.Label4.Text = "Transparency"
        '
        'Tb_Col_Trans_VhicInt
        '
        Me.Tb_Col_Trans_VhicInt.Location = New System.Drawing.Point(220, 103)
        Me.Tb_Col_Trans_VhicInt.MaxLength = 3
        Me.Tb_Col_Trans_VhicInt.Name = "Tb_Col_Trans_VhicInt"
        Me.Tb_Col_Trans_VhicInt.Size = New System.Drawing.Size(50, 20)
        Me.Tb_Col_Trans_VhicInt.TabIndex = 100
        Me.Tb_Col_Trans_VhicInt.Text = "30"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(116, 107)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 99
        Me.Label5.Text = "Vehicle Intrusion:"
        '
        'Tb_Col_VhicInt
        '
        Me.Tb_Col_VhicInt.Location = New System.Drawing.Point(32, 103)
        Me.Tb_Col_VhicInt.MaxLength = 3
        Me.Tb_Col_VhicInt.Name = "Tb_Col_VhicInt"
        Me.Tb_Col_VhicInt.Size = New System.Drawing.Size(50, 20)
        Me.Tb_Col_VhicInt.TabIndex = 98
        Me.Tb_Col_VhicInt.Text = "3"
        '
        'Pnl_Col_VhicInt
        '
        Me.Pnl_Col_VhicInt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pnl_Col_VhicInt.Location = New System.Drawing.Point(88, 103)
        Me.Pnl_Col_VhicInt.Name = "Pnl_Col_VhicInt"
        Me.Pnl_Col_VhicInt.Size = New System.Drawing.Size(23, 20)
        Me.Pnl_Col_VhicInt.TabIndex = 97
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(273, 66)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(15, 13)
        Me.Label21.TabIndex = 96
        Me.Label21.Text = "%"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(286, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 13)
        Me.Label13.TabIndex = 93
        Me.Label13.Text = "Transparency"
        '
        'Tb_Col_Trans_WrkWid
        '
        Me.Tb_Col_Trans_WrkWid.Location = New System.Drawing.Point(220, 62)
        Me.Tb_Col_Trans_WrkWid.MaxLength = 3
        Me.Tb_Col_Trans_WrkWid.Name = "Tb_Col_Trans_WrkWid"
        Me.Tb_Col_Trans_WrkWid.Size = New System.Drawing.Size(50, 20)
        Me.Tb_Col_Trans_WrkWid.TabIndex = 86
        Me.Tb_Col_Trans_WrkWid.Text = "30"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(116, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "Working"
        '
        'Tb_Col_WrkWid
        '
        Me.Tb_Col_WrkWid.Location = New System.Drawing.Point(32, 62)
        Me.Tb_Col_WrkWid.MaxLength = 3
        Me.Tb_Col_WrkWid.Name = "Tb_Col_WrkWid"
        Me.Tb_Col_WrkWid.Size = New System.Drawing.Size(50, 20)
        Me.Tb_Col_WrkWid.TabIndex = 72
        Me.Tb_Col_WrkWid.Text = "6"
        '
        'Pnl_Col_WrkWid
        '
        Me.Pnl_Col_WrkWid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pnl_Col_WrkWid.Location = New System.Drawing.Point(88, 62)
        Me.Pnl_Col_WrkWid.Name = "Pnl_Col_WrkWid"
        Me.Pnl_Col_WrkWid.Size = New System.Drawing.Size(23, 20)
        Me.Pnl_Col_WrkWid.TabIndex = 71
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(116, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Output"
        '
        'Tb_Col_Output
        '
        Me.Tb_Col_Output.Location = New System.Drawing.Point(32, 21)
        Me.Tb_Col_Output.MaxLength = 3
        Me.Tb_Col_Output.Name = "Tb_Col_Output"
        Me.Tb_Col_Output.Size = New System.Drawing.Size(50, 20)
        Me.Tb_Col_Output.TabIndex = 40
        Me.Tb_Col_Output.Text = "1"
        '
        'Pnl_Col_Output
        '
        Me.Pnl_Col_Output.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pnl_Col_Output.Location = New System.Drawing.Point(88, 21)
        Me.Pnl_Col_Output.Name = "Pnl_Col_Output"
        Me.Pnl_Col_Output.Size = New System.Drawing.Size(23, 20)
        Me.Pnl_Col_Output.TabIndex = 39
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label39)
        Me.GroupBox2.Controls.Add(Me.Tb_PointSize)
        Me.GroupBox2.Controls.Add(Me.Label40)
        Me.GroupBox2.Controls.Add(Me.Tb_TextOffset)
        Me.GroupBox2.Controls.Add(Me.Label41)
        Me.GroupBox2.Controls.Add(Me.Tb_TextHeight)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 336)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 108)
        Me.GroupBox2.TabIndex = 88
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Text defaults:"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(89, 71)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(57, 13)
        Me.Label39.TabIndex = 11
        Me.Label39.Text = "Point Size:"
        '
        'Tb_PointSize
        '
        Me.Tb_PointSize.Location = New System.Drawing.Point(32, 67)
        Me.Tb_PointSize.Name = "Tb_PointSize"
        Me.Tb_PointSize.Size = New System.Drawing.Size(50, 20)
        Me.Tb_PointSize.TabIndex = 10
        Me.Tb_PointSize.Text = "2"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(247, 32)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(62, 13)
        Me.Label40.TabIndex = 7
        Me.Label40.Text = "Text Offset:"
        '
        'Tb_TextOffset
        '
        Me.Tb_TextOffset.Location = New System.Drawing.Point(190, 28)
        Me.Tb_TextOffset.Name = "Tb_TextOffset"
        Me.Tb_TextOffset.Size = New System.Drawing.Size(50, 20)
        Me.Tb_TextOffset.TabIndex = 6
        Me.Tb_TextOffset.Text = "1"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(89, 32)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(65, 13)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Text Height:"
        '
        'Tb_TextHeight
        '
        Me.Tb_TextHeight.Location = New System.Drawing.Point(32, 28)
        Me.Tb_TextHeight.Name = "Tb_TextHeight"
        Me.Tb_TextHeight.Size = New System.Drawing.Size(50, 20)
        Me.Tb_TextHeight.TabIndex = 4
        Me.Tb_TextHeight.Text = "1.5"
        '
        'Btn_ResetDefaults
        '
        Me.Btn_ResetDefaults.Location = New System.Drawing.Point(12, 457)
        Me.Btn_ResetDefaults.Name = "Btn_ResetDefaults"
        Me.Btn_ResetDefaults.Size = New System.Drawing.Size(400, 23)
        Me.Btn_ResetDefaults.TabIndex = 90
        Me.Btn_ResetDefaults.Text = "Reset defaults"
        Me.Btn_ResetDefaults.UseVisualStyleBackColor = True
        '
        'WorkingWidth_Defaults_4_Dialog
        '
        Me.AcceptButton = Me.Button_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.ClientSize = New System.Drawing.Size(429, 529)
        Me.Controls.Add(Me.Btn_ResetDefaults)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button_OK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(445, 568)
        Me.Name = "WorkingWidth_Defaults_4_Dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Working Width Defaults 4 - Dialog:"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel2 As Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Button_Cancel As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button_OK As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Tb_Layer_Main As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Tb_Layer_Output As TextBox
    Friend WithEvents Tb_Layer_WorkingWid As TextBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Tb_Col_Trans_WrkWid As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Tb_Col_WrkWid As TextBox
    Friend WithEvents Pnl_Col_WrkWid As Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents Tb_Col_Output As TextBox
    Friend WithEvents Pnl_Col_Output As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label39 As Label
    Friend WithEvents Tb_PointSize As TextBox
    Friend WithEvents Label40 As Label
    Friend WithEvents Tb_TextOffset As TextBox
    Friend WithEvents Label41 As Label
    Friend WithEvents Tb_TextHeight As TextBox
    Friend WithEvents Btn_ResetDefaults As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Tb_Col_Trans_VhicInt As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Tb_Col_VhicInt As TextBox
    Friend WithEvents Pnl_Col_VhicInt As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Tb_Layer_VehicleInt As TextBox
End Class
