<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TopicProperty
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
        Me.recTotalProp = New System.Windows.Forms.Label
        Me.recTotalLabel = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'recTotalProp
        '
        Me.recTotalProp.AutoSize = True
        Me.recTotalProp.Location = New System.Drawing.Point(151, 39)
        Me.recTotalProp.Name = "recTotalProp"
        Me.recTotalProp.Size = New System.Drawing.Size(68, 13)
        Me.recTotalProp.TabIndex = 2
        Me.recTotalProp.Text = "recTotalProp"
        '
        'recTotalLabel
        '
        Me.recTotalLabel.AutoSize = True
        Me.recTotalLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.recTotalLabel.Location = New System.Drawing.Point(91, 39)
        Me.recTotalLabel.Name = "recTotalLabel"
        Me.recTotalLabel.Size = New System.Drawing.Size(54, 13)
        Me.recTotalLabel.TabIndex = 6
        Me.recTotalLabel.Text = "Records"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(100, 149)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TopicProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(292, 206)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.recTotalLabel)
        Me.Controls.Add(Me.recTotalProp)
        Me.Name = "TopicProperty"
        Me.Text = "TopicProperty"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents recTotalProp As System.Windows.Forms.Label
    Friend WithEvents recTotalLabel As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
