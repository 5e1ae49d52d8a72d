<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JournalSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.JournalSecurityEnable = New System.Windows.Forms.CheckBox()
        Me.Password = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataEncEnable = New System.Windows.Forms.CheckBox()
        Me.SecureScreenEnable = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FontFamilies = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FontSize = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.UseTabletPwd = New System.Windows.Forms.RadioButton()
        Me.UseWindowsPwd = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TabSize = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.retypePassword = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Journal Security"
        '
        'JournalSecurityEnable
        '
        Me.JournalSecurityEnable.AutoSize = True
        Me.JournalSecurityEnable.Location = New System.Drawing.Point(28, 57)
        Me.JournalSecurityEnable.Name = "JournalSecurityEnable"
        Me.JournalSecurityEnable.Size = New System.Drawing.Size(137, 17)
        Me.JournalSecurityEnable.TabIndex = 1
        Me.JournalSecurityEnable.Text = "Enable Journal Security"
        Me.JournalSecurityEnable.UseVisualStyleBackColor = True
        '
        'Password
        '
        Me.Password.Enabled = False
        Me.Password.Location = New System.Drawing.Point(120, 94)
        Me.Password.Name = "Password"
        Me.Password.Size = New System.Drawing.Size(157, 20)
        Me.Password.TabIndex = 2
        Me.Password.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(61, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Password"
        '
        'DataEncEnable
        '
        Me.DataEncEnable.AutoSize = True
        Me.DataEncEnable.Enabled = False
        Me.DataEncEnable.Location = New System.Drawing.Point(53, 165)
        Me.DataEncEnable.Name = "DataEncEnable"
        Me.DataEncEnable.Size = New System.Drawing.Size(175, 17)
        Me.DataEncEnable.TabIndex = 4
        Me.DataEncEnable.Text = "Enable Journal Data Encryption"
        Me.DataEncEnable.UseVisualStyleBackColor = True
        '
        'SecureScreenEnable
        '
        Me.SecureScreenEnable.AutoSize = True
        Me.SecureScreenEnable.Location = New System.Drawing.Point(28, 202)
        Me.SecureScreenEnable.Name = "SecureScreenEnable"
        Me.SecureScreenEnable.Size = New System.Drawing.Size(197, 17)
        Me.SecureScreenEnable.TabIndex = 5
        Me.SecureScreenEnable.Text = "Enable Tablet Secure Screen Saver"
        Me.SecureScreenEnable.UseVisualStyleBackColor = True
        Me.SecureScreenEnable.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(324, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Tablet Settings"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(337, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Default Font"
        '
        'FontFamilies
        '
        Me.FontFamilies.FormattingEnabled = True
        Me.FontFamilies.Location = New System.Drawing.Point(436, 55)
        Me.FontFamilies.Name = "FontFamilies"
        Me.FontFamilies.Size = New System.Drawing.Size(187, 21)
        Me.FontFamilies.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(337, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Default Font Size"
        '
        'FontSize
        '
        Me.FontSize.FormattingEnabled = True
        Me.FontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "24", "28", "32", "48"})
        Me.FontSize.Location = New System.Drawing.Point(436, 95)
        Me.FontSize.Name = "FontSize"
        Me.FontSize.Size = New System.Drawing.Size(62, 21)
        Me.FontSize.TabIndex = 10
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(477, 261)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'UseTabletPwd
        '
        Me.UseTabletPwd.AutoSize = True
        Me.UseTabletPwd.Enabled = False
        Me.UseTabletPwd.Location = New System.Drawing.Point(55, 231)
        Me.UseTabletPwd.Name = "UseTabletPwd"
        Me.UseTabletPwd.Size = New System.Drawing.Size(167, 17)
        Me.UseTabletPwd.TabIndex = 14
        Me.UseTabletPwd.TabStop = True
        Me.UseTabletPwd.Text = "Use Tablet Security Password"
        Me.UseTabletPwd.UseVisualStyleBackColor = True
        Me.UseTabletPwd.Visible = False
        '
        'UseWindowsPwd
        '
        Me.UseWindowsPwd.AutoSize = True
        Me.UseWindowsPwd.Enabled = False
        Me.UseWindowsPwd.Location = New System.Drawing.Point(55, 263)
        Me.UseWindowsPwd.Name = "UseWindowsPwd"
        Me.UseWindowsPwd.Size = New System.Drawing.Size(173, 17)
        Me.UseWindowsPwd.TabIndex = 15
        Me.UseWindowsPwd.TabStop = True
        Me.UseWindowsPwd.Text = "Use Windows Logon Password"
        Me.UseWindowsPwd.UseVisualStyleBackColor = True
        Me.UseWindowsPwd.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(337, 138)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Tab Size"
        '
        'TabSize
        '
        Me.TabSize.FormattingEnabled = True
        Me.TabSize.Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7", "8"})
        Me.TabSize.Location = New System.Drawing.Point(436, 136)
        Me.TabSize.Name = "TabSize"
        Me.TabSize.Size = New System.Drawing.Size(62, 21)
        Me.TabSize.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(21, 132)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Re-type Password"
        '
        'retypePassword
        '
        Me.retypePassword.Enabled = False
        Me.retypePassword.Location = New System.Drawing.Point(120, 129)
        Me.retypePassword.Name = "retypePassword"
        Me.retypePassword.Size = New System.Drawing.Size(157, 20)
        Me.retypePassword.TabIndex = 3
        Me.retypePassword.UseSystemPasswordChar = True
        '
        'JournalSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(646, 313)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.retypePassword)
        Me.Controls.Add(Me.TabSize)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.UseWindowsPwd)
        Me.Controls.Add(Me.UseTabletPwd)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.FontSize)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.FontFamilies)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SecureScreenEnable)
        Me.Controls.Add(Me.DataEncEnable)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Password)
        Me.Controls.Add(Me.JournalSecurityEnable)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "JournalSetting"
        Me.Text = "Journal Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents JournalSecurityEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Password As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DataEncEnable As System.Windows.Forms.CheckBox
    Friend WithEvents SecureScreenEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FontFamilies As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FontSize As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents UseTabletPwd As System.Windows.Forms.RadioButton
    Friend WithEvents UseWindowsPwd As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TabSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents retypePassword As System.Windows.Forms.TextBox
End Class
