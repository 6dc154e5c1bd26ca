' Lays out three stacked plot controls (Temperature, FanPWM, FanRPM) and handles clicks on them.
' Resize splits the form height into three equal bands and pins one zoom button to the bottom
' right of each band; Load runs that layout once more. Clicking a channel asks Yes/No/Cancel: Yes
' toggles the channel's visibility, No opens a color picker, and Cancel does nothing. Each zoom
' button's caption records its zoom state, and clicking it toggles the plot's zoom box tool.
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Math

Imports iPlotLibrary

Public Class frmPlot

    Private Sub frmPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono scales the form from its font after the first Resize; laying out once more when it
        ' loads keeps the zoom buttons on the window.
        frmPlot_Resize(Me, e)
    End Sub

    ''' <summary>
    ''' e.index is the clicked channel. The color path converts between the plot's packed integer
    ''' color and a System.Drawing.Color in both directions.
    ''' </summary>
    Private Sub Temperature_OnClickChannel(ByVal sender As Object, ByVal e As AxiPlotLibrary.IiPlotXEvents_OnClickChannelEvent) Handles Temperature.OnClickChannel
        Dim out As Integer
        Dim colorValue As UInt32
        Dim text As String

        If (Temperature.Channel(e.index).Visible) Then
            text = "                       Turn Off Channel?"
        Else
            text = "                       Turn On Channel?"
        End If

        out = MsgBox(text, MsgBoxStyle.YesNoCancel)
        If (out = vbYes) Then
            If (Temperature.Channel(e.index).Visible) Then
                Temperature.Channel(e.index).Visible = False
            Else
                Temperature.Channel(e.index).Visible = True
            End If
        ElseIf (out = vbNo) Then

            colorValue = Temperature.Channel(e.index).Color
            ' The plot keeps red in the lowest byte, green next and blue third, so &H00FF8000
            ' seeds the dialog with R=0, G=&H80, B=&HFF. The three-argument FromArgb makes the
            ' color opaque.
            ColorDialog1.Color = System.Drawing.Color.FromArgb(colorValue And &HFF, (colorValue And &HFF00) >> 8, (colorValue And &HFF0000) >> 16)
            ' The dialog's result is ignored. On Cancel, ColorDialog1.Color keeps the seeded
            ' value, so the same color is written back.
            ColorDialog1.ShowDialog()
            Temperature.Channel(e.index).Color = Convert.ToUInt32(ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, ColorDialog1.Color.R(), ColorDialog1.Color.G(), ColorDialog1.Color.B())))

        End If
    End Sub

    ''' <summary>
    ''' Same Yes/No/Cancel and color round trip as the Temperature handler, applied to the FanPWM
    ''' plot.
    ''' </summary>
    Private Sub FanPWM_OnClickChannel(ByVal sender As Object, ByVal e As AxiPlotLibrary.IiPlotXEvents_OnClickChannelEvent) Handles FanPWM.OnClickChannel
        Dim out As Integer
        Dim colorValue As UInt32
        Dim text As String

        If (FanPWM.Channel(e.index).Visible) Then
            text = "                       Turn Off Channel?"
        Else
            text = "                       Turn On Channel?"
        End If

        out = MsgBox(text, MsgBoxStyle.YesNoCancel)
        If (out = vbYes) Then
            If (FanPWM.Channel(e.index).Visible) Then
                FanPWM.Channel(e.index).Visible = False
            Else
                FanPWM.Channel(e.index).Visible = True
            End If
        ElseIf (out = vbNo) Then

            colorValue = FanPWM.Channel(e.index).Color
            ColorDialog1.Color = System.Drawing.Color.FromArgb(colorValue And &HFF, (colorValue And &HFF00) >> 8, (colorValue And &HFF0000) >> 16)
            ColorDialog1.ShowDialog()
            FanPWM.Channel(e.index).Color = Convert.ToUInt32(ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, ColorDialog1.Color.R(), ColorDialog1.Color.G(), ColorDialog1.Color.B())))

        End If
    End Sub


    ''' <summary>
    ''' Same Yes/No/Cancel and color round trip as the Temperature handler, applied to the FanRPM
    ''' plot.
    ''' </summary>
    Private Sub FanRPM_OnClickChannel(ByVal sender As Object, ByVal e As AxiPlotLibrary.IiPlotXEvents_OnClickChannelEvent) Handles FanRPM.OnClickChannel
        Dim out As Integer
        Dim colorValue As UInt32
        Dim text As String

        If (FanRPM.Channel(e.index).Visible) Then
            text = "                       Turn Off Channel?"
        Else
            text = "                       Turn On Channel?"
        End If

        out = MsgBox(text, MsgBoxStyle.YesNoCancel)
        If (out = vbYes) Then
            If (FanRPM.Channel(e.index).Visible) Then
                FanRPM.Channel(e.index).Visible = False
            Else
                FanRPM.Channel(e.index).Visible = True
            End If
        ElseIf (out = vbNo) Then

            colorValue = FanRPM.Channel(e.index).Color
            ColorDialog1.Color = System.Drawing.Color.FromArgb(colorValue And &HFF, (colorValue And &HFF00) >> 8, (colorValue And &HFF0000) >> 16)
            ColorDialog1.ShowDialog()
            FanRPM.Channel(e.index).Color = Convert.ToUInt32(ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, ColorDialog1.Color.R(), ColorDialog1.Color.G(), ColorDialog1.Color.B())))

        End If
    End Sub

    Private Sub frmPlot_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' "/" yields a Double that is rounded into the Integer, so a height of 628 gives 601/3 =
        ' 200.33, which becomes 200.
        Dim plotHeight As Integer = (Me.Size.Height - 27) / 3
        ' Only heights change here, so widths stay at their designer values. Temperature keeps its
        ' top position, and FanPWM is moved to start one band down.
        Temperature.Size = New System.Drawing.Size(Temperature.Size.Width, plotHeight)
        FanPWM.Size = New System.Drawing.Size(FanPWM.Size.Width, plotHeight)
        FanRPM.Size = New System.Drawing.Size(FanRPM.Size.Width, plotHeight)
        FanPWM.Location = New System.Drawing.Point(0, plotHeight)

        ' Each button sits 80 pixels in from the right edge and 25 above the bottom of its band.
        ' With plotHeight 200, the buttons land at y = 175, 375 and 575.
        Zoom1.Location = (New System.Drawing.Point(Me.Size.Width - 80, plotHeight - 25))
        Zoom2.Location = (New System.Drawing.Point(Me.Size.Width - 80, plotHeight * 2 - 25))
        Zoom3.Location = (New System.Drawing.Point(Me.Size.Width - 80, plotHeight * 3 - 25))
    End Sub

    ''' <summary>
    ''' The caption doubles as the zoom state. The same DoButtonClickZoomBox call runs in both
    ''' branches, so each click toggles the zoom box tool. Turning zoom off also re-enables tracking
    ''' on both first axes.
    ''' </summary>
    Private Sub Zoom1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zoom1.Click
        If (Zoom1.Text = "Zoom On") Then
            Zoom1.Text = "Zoom Off"
            Temperature.ToolBar(0).DoButtonClickZoomBox()
        Else
            Zoom1.Text = "Zoom On"
            Temperature.ToolBar(0).DoButtonClickZoomBox()
            Temperature.YAxis(0).TrackingEnabled = True
            Temperature.XAxis(0).TrackingEnabled = True
        End If
    End Sub


    ''' <summary>
    ''' Same caption-driven zoom toggle as Zoom1, applied to the FanPWM plot.
    ''' </summary>
    Private Sub Zoom2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zoom2.Click
        If (Zoom2.Text = "Zoom On") Then
            Zoom2.Text = "Zoom Off"
            FanPWM.ToolBar(0).DoButtonClickZoomBox()
        Else
            Zoom2.Text = "Zoom On"
            FanPWM.ToolBar(0).DoButtonClickZoomBox()
            FanPWM.YAxis(0).TrackingEnabled = True
            FanPWM.XAxis(0).TrackingEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same caption-driven zoom toggle as Zoom1, applied to the FanRPM plot.
    ''' </summary>
    Private Sub Zoom3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zoom3.Click
        If (Zoom3.Text = "Zoom On") Then
            Zoom3.Text = "Zoom Off"
            FanRPM.ToolBar(0).DoButtonClickZoomBox()
        Else
            Zoom3.Text = "Zoom On"
            FanRPM.ToolBar(0).DoButtonClickZoomBox()
            FanRPM.YAxis(0).TrackingEnabled = True
            FanRPM.XAxis(0).TrackingEnabled = True
        End If
    End Sub

End Class
