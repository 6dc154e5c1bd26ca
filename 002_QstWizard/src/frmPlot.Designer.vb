<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlot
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlot))
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.FanRPM = New AxiPlotLibrary.AxiPlotX
        Me.FanPWM = New AxiPlotLibrary.AxiPlotX
        Me.Temperature = New AxiPlotLibrary.AxiPlotX
        Me.Zoom1 = New System.Windows.Forms.Button
        Me.Zoom2 = New System.Windows.Forms.Button
        Me.Zoom3 = New System.Windows.Forms.Button
        CType(Me.FanRPM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FanPWM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Temperature, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FanRPM
        '
        Me.FanRPM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FanRPM.Enabled = True
        Me.FanRPM.Location = New System.Drawing.Point(0, 600)
        Me.FanRPM.Margin = New System.Windows.Forms.Padding(0)
        Me.FanRPM.Name = "FanRPM"
        Me.FanRPM.OcxState = CType(resources.GetObject("FanRPM.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FanRPM.Size = New System.Drawing.Size(894, 300)
        Me.FanRPM.TabIndex = 44
        '
        'FanPWM
        '
        Me.FanPWM.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FanPWM.Enabled = True
        Me.FanPWM.Location = New System.Drawing.Point(0, 300)
        Me.FanPWM.Margin = New System.Windows.Forms.Padding(0)
        Me.FanPWM.Name = "FanPWM"
        Me.FanPWM.OcxState = CType(resources.GetObject("FanPWM.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FanPWM.Size = New System.Drawing.Size(894, 300)
        Me.FanPWM.TabIndex = 46
        '
        'Temperature
        '
        Me.Temperature.Dock = System.Windows.Forms.DockStyle.Top
        Me.Temperature.Enabled = True
        Me.Temperature.Location = New System.Drawing.Point(0, 0)
        Me.Temperature.Margin = New System.Windows.Forms.Padding(0)
        Me.Temperature.Name = "Temperature"
        Me.Temperature.OcxState = CType(resources.GetObject("Temperature.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Temperature.Size = New System.Drawing.Size(894, 300)
        Me.Temperature.TabIndex = 47
        '
        'Zoom1
        '
        Me.Zoom1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Zoom1.BackColor = System.Drawing.Color.Black
        Me.Zoom1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Zoom1.ForeColor = System.Drawing.Color.White
        Me.Zoom1.Location = New System.Drawing.Point(820, 275)
        Me.Zoom1.Name = "Zoom1"
        Me.Zoom1.Size = New System.Drawing.Size(65, 20)
        Me.Zoom1.TabIndex = 48
        Me.Zoom1.Text = "Zoom On"
        Me.Zoom1.UseVisualStyleBackColor = False
        '
        'Zoom2
        '
        Me.Zoom2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Zoom2.BackColor = System.Drawing.Color.Black
        Me.Zoom2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Zoom2.ForeColor = System.Drawing.Color.White
        Me.Zoom2.Location = New System.Drawing.Point(820, 575)
        Me.Zoom2.Name = "Zoom2"
        Me.Zoom2.Size = New System.Drawing.Size(65, 20)
        Me.Zoom2.TabIndex = 49
        Me.Zoom2.Text = "Zoom On"
        Me.Zoom2.UseVisualStyleBackColor = False
        '
        'Zoom3
        '
        Me.Zoom3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Zoom3.BackColor = System.Drawing.Color.Black
        Me.Zoom3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Zoom3.ForeColor = System.Drawing.Color.White
        Me.Zoom3.Location = New System.Drawing.Point(820, 875)
        Me.Zoom3.Name = "Zoom3"
        Me.Zoom3.Size = New System.Drawing.Size(65, 20)
        Me.Zoom3.TabIndex = 50
        Me.Zoom3.Text = "Zoom On"
        Me.Zoom3.UseVisualStyleBackColor = False
        '
        'frmPlot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 900)
        Me.Controls.Add(Me.Zoom3)
        Me.Controls.Add(Me.Zoom2)
        Me.Controls.Add(Me.Zoom1)
        Me.Controls.Add(Me.Temperature)
        Me.Controls.Add(Me.FanPWM)
        Me.Controls.Add(Me.FanRPM)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPlot"
        Me.Text = "Intel® QST Tuning Wizard Plot Results"
        CType(Me.FanRPM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FanPWM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Temperature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FanRPM As AxiPlotLibrary.AxiPlotX
    Friend WithEvents FanPWM As AxiPlotLibrary.AxiPlotX
    Friend WithEvents Temperature As AxiPlotLibrary.AxiPlotX
    Friend WithEvents Zoom1 As System.Windows.Forms.Button
    Friend WithEvents Zoom2 As System.Windows.Forms.Button
    Friend WithEvents Zoom3 As System.Windows.Forms.Button
End Class
