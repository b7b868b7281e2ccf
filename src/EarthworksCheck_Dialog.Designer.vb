<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EarthworksCheck_Dialog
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
        Me.Lbl_Algn_Top = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Lbl_Algn_Back = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Lbl_Algn_Z = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Lbl_Algn3D_Chain = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Lbl_Algn3D_Top = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Lbl_Algn3D_Back = New System.Windows.Forms.Label()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Lbl_Algn_Chain)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Lbl_Algn_Top)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Lbl_Algn_Back)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Lbl_Algn_Z)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 148)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Alignments 2D:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(17, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Chainage:"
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
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Top:"
        '
        'Lbl_Algn_Top
        '
        Me.Lbl_Algn_Top.AutoSize = True
        Me.Lbl_Algn_Top.Location = New System.Drawing.Point(145, 59)
        Me.Lbl_Algn_Top.Name = "Lbl_Algn_Top"
        Me.Lbl_Algn_Top.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Algn_Top.TabIndex = 5
        Me.Lbl_Algn_Top.Text = "True/False"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Label6.Location = New System.Drawing.Point(17, 89)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Back:"
        '
        'Lbl_Algn_Back
        '
        Me.Lbl_Algn_Back.AutoSize = True
        Me.Lbl_Algn_Back.Location = New System.Drawing.Point(145, 89)
        Me.Lbl_Algn_Back.Name = "Lbl_Algn_Back"
        Me.Lbl_Algn_Back.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Algn_Back.TabIndex = 7
        Me.Lbl_Algn_Back.Text = "True/False"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(17, 119)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Heights (Z):"
        '
        'Lbl_Algn_Z
        '
        Me.Lbl_Algn_Z.AutoSize = True
        Me.Lbl_Algn_Z.Location = New System.Drawing.Point(145, 119)
        Me.Lbl_Algn_Z.Name = "Lbl_Algn_Z"
        Me.Lbl_Algn_Z.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Algn_Z.TabIndex = 9
        Me.Lbl_Algn_Z.Text = "True/False"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Lbl_Algn3D_Chain)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Lbl_Algn3D_Top)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Lbl_Algn3D_Back)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 172)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 118)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Alignments 3D:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(17, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Chainage 3D:"
        '
        'Lbl_Algn3D_Chain
        '
        Me.Lbl_Algn3D_Chain.AutoSize = True
        Me.Lbl_Algn3D_Chain.Location = New System.Drawing.Point(145, 29)
        Me.Lbl_Algn3D_Chain.Name = "Lbl_Algn3D_Chain"
        Me.Lbl_Algn3D_Chain.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Algn3D_Chain.TabIndex = 12
        Me.Lbl_Algn3D_Chain.Text = "True/False"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label5.Location = New System.Drawing.Point(17, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Top 3D:"
        '
        'Lbl_Algn3D_Top
        '
        Me.Lbl_Algn3D_Top.AutoSize = True
        Me.Lbl_Algn3D_Top.Location = New System.Drawing.Point(145, 59)
        Me.Lbl_Algn3D_Top.Name = "Lbl_Algn3D_Top"
        Me.Lbl_Algn3D_Top.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Algn3D_Top.TabIndex = 14
        Me.Lbl_Algn3D_Top.Text = "True/False"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Label7.Location = New System.Drawing.Point(17, 89)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Back 3D:"
        '
        'Lbl_Algn3D_Back
        '
        Me.Lbl_Algn3D_Back.AutoSize = True
        Me.Lbl_Algn3D_Back.Location = New System.Drawing.Point(145, 89)
        Me.Lbl_Algn3D_Back.Name = "Lbl_Algn3D_Back"
        Me.Lbl_Algn3D_Back.Size = New System.Drawing.Size(59, 13)
        Me.Lbl_Algn3D_Back.TabIndex = 16
        Me.Lbl_Algn3D_Back.Text = "True/False"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(12, 302)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(250, 23)
        Me.Btn_Cancel.TabIndex = 17
        Me.Btn_Cancel.Text = "Cancel"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Btn_OK
        '
        Me.Btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Btn_OK.Location = New System.Drawing.Point(12, 331)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(250, 23)
        Me.Btn_OK.TabIndex = 18
        Me.Btn_OK.Text = "Ok"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'EarthworksCheck_Dialog
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(274, 366)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Name = "EarthworksCheck_Dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Earthworks - Check for required alignments"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Lbl_Algn_Chain As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Lbl_Algn_Top As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Lbl_Algn_Back As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Lbl_Algn_Z As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Lbl_Algn3D_Chain As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Lbl_Algn3D_Top As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Lbl_Algn3D_Back As Label
    Friend WithEvents Btn_Cancel As Button
    Friend WithEvents Btn_OK As Button
End Class
