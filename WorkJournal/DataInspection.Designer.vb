<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataInspection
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.checkindex = New System.Windows.Forms.Button()
        Me.checkrecord = New System.Windows.Forms.Button()
        Me.goodrecordlog = New System.Windows.Forms.TextBox()
        Me.badrecordlog = New System.Windows.Forms.TextBox()
        Me.tabletname = New System.Windows.Forms.Label()
        Me.GiveABreak = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 289)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(76, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'checkindex
        '
        Me.checkindex.Location = New System.Drawing.Point(32, 60)
        Me.checkindex.Name = "checkindex"
        Me.checkindex.Size = New System.Drawing.Size(78, 43)
        Me.checkindex.TabIndex = 1
        Me.checkindex.Text = "Check Indexes"
        Me.checkindex.UseVisualStyleBackColor = True
        '
        'checkrecord
        '
        Me.checkrecord.Location = New System.Drawing.Point(32, 109)
        Me.checkrecord.Name = "checkrecord"
        Me.checkrecord.Size = New System.Drawing.Size(78, 42)
        Me.checkrecord.TabIndex = 2
        Me.checkrecord.Text = "Check Records"
        Me.checkrecord.UseVisualStyleBackColor = True
        Me.checkrecord.Visible = False
        '
        'goodrecordlog
        '
        Me.goodrecordlog.AcceptsReturn = True
        Me.goodrecordlog.Location = New System.Drawing.Point(128, 60)
        Me.goodrecordlog.Multiline = True
        Me.goodrecordlog.Name = "goodrecordlog"
        Me.goodrecordlog.Size = New System.Drawing.Size(132, 192)
        Me.goodrecordlog.TabIndex = 3
        '
        'badrecordlog
        '
        Me.badrecordlog.AcceptsReturn = True
        Me.badrecordlog.Location = New System.Drawing.Point(277, 60)
        Me.badrecordlog.Multiline = True
        Me.badrecordlog.Name = "badrecordlog"
        Me.badrecordlog.Size = New System.Drawing.Size(132, 192)
        Me.badrecordlog.TabIndex = 4
        '
        'tabletname
        '
        Me.tabletname.AutoSize = True
        Me.tabletname.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabletname.Location = New System.Drawing.Point(29, 21)
        Me.tabletname.Name = "tabletname"
        Me.tabletname.Size = New System.Drawing.Size(57, 18)
        Me.tabletname.TabIndex = 5
        Me.tabletname.Text = "Label1"
        '
        'GiveABreak
        '
        '
        'DataInspection
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 330)
        Me.Controls.Add(Me.tabletname)
        Me.Controls.Add(Me.badrecordlog)
        Me.Controls.Add(Me.goodrecordlog)
        Me.Controls.Add(Me.checkrecord)
        Me.Controls.Add(Me.checkindex)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataInspection"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Inspection"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents checkindex As System.Windows.Forms.Button
    Friend WithEvents checkrecord As System.Windows.Forms.Button
    Friend WithEvents goodrecordlog As System.Windows.Forms.TextBox
    Friend WithEvents badrecordlog As System.Windows.Forms.TextBox
    Friend WithEvents tabletname As System.Windows.Forms.Label
    Friend WithEvents GiveABreak As System.Windows.Forms.Timer

End Class
