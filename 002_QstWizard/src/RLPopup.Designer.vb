<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RLPopup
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
        Me.PrevFan = New System.Windows.Forms.Button
        Me.ClosePopup = New System.Windows.Forms.Button
        Me.NextFan = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.FanLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PrevFan
        '
        Me.PrevFan.Enabled = False
        Me.PrevFan.Location = New System.Drawing.Point(12, 101)
        Me.PrevFan.Name = "PrevFan"
        Me.PrevFan.Size = New System.Drawing.Size(87, 37)
        Me.PrevFan.TabIndex = 0
        Me.PrevFan.Text = "Prevoius Fan"
        Me.PrevFan.UseVisualStyleBackColor = True
        '
        'ClosePopup
        '
        Me.ClosePopup.Location = New System.Drawing.Point(198, 101)
        Me.ClosePopup.Name = "ClosePopup"
        Me.ClosePopup.Size = New System.Drawing.Size(87, 37)
        Me.ClosePopup.TabIndex = 1
        Me.ClosePopup.Text = "Close"
        Me.ClosePopup.UseVisualStyleBackColor = True
        '
        'NextFan
        '
        Me.NextFan.Location = New System.Drawing.Point(105, 101)
        Me.NextFan.Name = "NextFan"
        Me.NextFan.Size = New System.Drawing.Size(87, 37)
        Me.NextFan.TabIndex = 2
        Me.NextFan.Text = "Next Fan"
        Me.NextFan.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 44)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Use this tool to cycle through each fan to determine relative loudness."
        '
        'FanLabel
        '
        Me.FanLabel.AutoSize = True
        Me.FanLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FanLabel.Location = New System.Drawing.Point(12, 69)
        Me.FanLabel.Name = "FanLabel"
        Me.FanLabel.Size = New System.Drawing.Size(115, 16)
        Me.FanLabel.TabIndex = 4
        Me.FanLabel.Text = "Current Fan: None"
        '
        'RLPopup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 145)
        Me.Controls.Add(Me.FanLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NextFan)
        Me.Controls.Add(Me.ClosePopup)
        Me.Controls.Add(Me.PrevFan)
        Me.MaximizeBox = False
        Me.Name = "RLPopup"
        Me.Text = "Intel® QST Tuning Wizard Fan Tool"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrevFan As System.Windows.Forms.Button
    Friend WithEvents ClosePopup As System.Windows.Forms.Button
    Friend WithEvents NextFan As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FanLabel As System.Windows.Forms.Label
End Class
