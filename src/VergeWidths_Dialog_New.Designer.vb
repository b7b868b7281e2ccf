<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VergeWidths_Dialog_New
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Lbl_Algn_Chain = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Lbl_Verge = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Lbl_Earthworks = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Lbl_Type2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Lbl_Back = New System.Windows.Forms.Label()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Lbl_Algn_Chain)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Lbl_Verge)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Lbl_Earthworks)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Lbl_Type2)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Lbl_Back)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 178)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Verge Widths:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(17, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Alignment Main:"
        '
        'Lbl_Algn_Chain
        '
        Me.Lbl_Algn_Chain.AutoSize = True
        Me.Lbl_Algn_Chain.Location = New System.Drawing.Point(145, 29)
        Me.Lbl_Algn_Chain.Name = "Lbl_Algn_Chain"
        Me.Lbl_Algn_Chain.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Algn_Chain.TabIndex = 3
        Me.Lbl_Algn_Chain.Text = "True/False"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label4.Location = New System.Drawing.Point(17, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Verge width lines:"
        '
        'Lbl_Verge
        '
        Me.Lbl_Verge.AutoSize = True
        Me.Lbl_Verge.Location = New System.Drawing.Point(145, 59)
        Me.Lbl_Verge.Name = "Lbl_Verge"
        Me.Lbl_Verge.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Verge.TabIndex = 5
        Me.Lbl_Verge.Text = "True/False"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Label6.Location = New System.Drawing.Point(17, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Earthworks lines:"
        '
        'Lbl_Earthworks
        '
        Me.Lbl_Earthworks.AutoSize = True
        Me.Lbl_Earthworks.Location = New System.Drawing.Point(145, 89)
        Me.Lbl_Earthworks.Name = "Lbl_Earthworks"
        Me.Lbl_Earthworks.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Earthworks.TabIndex = 7
        Me.Lbl_Earthworks.Text = "True/False"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(17, 119)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Type 2 lines:"
        '
        'Lbl_Type2
        '
        Me.Lbl_Type2.AutoSize = True
        Me.Lbl_Type2.Location = New System.Drawing.Point(145, 119)
        Me.Lbl_Type2.Name = "Lbl_Type2"
        Me.Lbl_Type2.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Type2.TabIndex = 9
        Me.Lbl_Type2.Text = "True/False"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(17, 149)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Back lines:"
        '
        'Lbl_Back
        '
        Me.Lbl_Back.AutoSize = True
        Me.Lbl_Back.Location = New System.Drawing.Point(145, 149)
        Me.Lbl_Back.Name = "Lbl_Back"
        Me.Lbl_Back.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Back.TabIndex = 11
        Me.Lbl_Back.Text = "True/False"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(12, 204)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(250, 23)
        Me.Btn_Cancel.TabIndex = 12
        Me.Btn_Cancel.Text = "Cancel"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Btn_OK
        '
        Me.Btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_OK.Location = New System.Drawing.Point(12, 233)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(250, 23)
        Me.Btn_OK.TabIndex = 13
        Me.Btn_OK.Text = "Ok"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'VergeWidths_Dialog_New
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(274, 268)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Name = "VergeWidths_Dialog_New"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Verge Widths check"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Lbl_Algn_Chain As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Lbl_Verge As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Lbl_Earthworks As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Lbl_Type2 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Lbl_Back As Label
    Friend WithEvents Btn_Cancel As Button
    Friend WithEvents Btn_OK As Button
End Class
