''' <summary>
''' The wizard each test drives is the default instance that RLPopup's frmWizard.X calls reach, as
''' under My.Application; a fresh one per test.
''' </summary>
Public MustInherit Class WizardTest
    Implements IDisposable
    Protected ReadOnly Wizard As frmWizard

    Protected Sub New()
        ' Clearing the default instance first makes the next read build a new wizard, with its own
        ' controller and empty readings.
        Program.Forms.frmWizard = Nothing
        Wizard = Program.Forms.frmWizard
        Wizard.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The list is copied first because disposing a form removes it from OpenForms while the
        ' loop runs; this closes the wizard, any fan tool and any plot window.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Program.Forms.frmWizard = Nothing
    End Sub

    Protected Function Duties() As Single()
        Return Enumerable.Range(0, Wizard.FCCount).Select(Function(i) Wizard.Fans.Duty(i)).ToArray()
    End Function

    ''' <summary>Lets the wizard's sampler take its next reading, and gives it.</summary>
    Protected Function NextReading() As Single()
        Dim count As Integer = Wizard.Readings.Count
        ' A 20 ms interval makes the wait short, but it also shrinks each simulation step and the
        ' time stamps to 0.02 s per reading.
        Wizard.Sampler.Interval = 20
        ' The sampler ticks only through the message loop, so this loop pumps messages itself. It
        ' has no timeout and waits forever once the sampler is stopped.
        Do While Wizard.Readings.Count = count
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return Wizard.Readings.Last()
    End Function
End Class

Public Class FanToolTests
    Inherits WizardTest

    Private Function OpenFanTool() As RLPopup
        Wizard.FanTool.PerformClick()
        ' Single also checks that exactly one fan tool is open.
        Return Wizard.OwnedForms.OfType(Of RLPopup)().Single()
    End Function

    <Fact>
    Public Sub NextFanRunsOnlyTheChosenFanAtItsMaximumAndCloseReturnsAllToAutomatic()
        Wizard.Fan1MaxDC.Text = "70"
        Dim tool As RLPopup = OpenFanTool()
        tool.NextFan.PerformClick()
        ' Fan 1's default use is CPU, and its maximum was set to 70 above.
        Assert.Equal("Current Fan: CPU running at 70%", tool.FanLabel.Text)
        Assert.Equal(New Single() {70, 0, 0, 0}, Duties())
        tool.ClosePopup.PerformClick()
        Assert.True(tool.IsDisposed)
        ' The wizard's next reading has every fan at the same automatic duty, 20% or more.
        Dim automatic As Single() = NextReading().Skip(1 + Wizard.Fans.SensorCount).Take(Wizard.FCCount).ToArray()
        Assert.Single(automatic.Distinct())
        ' Automatic duty never goes below 20%, whatever the temperatures.
        Assert.True(automatic(0) >= 20)
    End Sub

    <Fact>
    Public Sub NextStopsAtTheLastFanAndPreviousStepsBackToNone()
        Wizard.Fan3MaxDC.Text = "55"
        Dim tool As RLPopup = OpenFanTool()
        ' Four steps from None reach fan 4, whose default use is Power Supply and whose maximum is
        ' still 100.
        For i As Integer = 1 To Wizard.FCCount
            tool.NextFan.PerformClick()
        Next
        Assert.False(tool.NextFan.Enabled)
        Assert.Equal("Current Fan: Power Supply running at 100%", tool.FanLabel.Text)
        tool.PrevFan.PerformClick()
        Assert.Equal("Current Fan: Memory running at 55%", tool.FanLabel.Text)
        Assert.Equal(New Single() {0, 0, 55, 0}, Duties())
        ' From fan 3, three steps back pass fans 2 and 1 and end at None.
        For i As Integer = 1 To 3
            tool.PrevFan.PerformClick()
        Next
        Assert.Equal("Current Fan: None", tool.FanLabel.Text)
        Assert.False(tool.PrevFan.Enabled)
        Assert.Equal(New Single() {0, 0, 0, 0}, Duties())
    End Sub

    <Fact>
    Public Sub AMaximumDutyThatIsNoNumberIsAnInvalidCast()
        Wizard.Fan1MaxDC.Text = "fast"
        Dim tool As RLPopup = OpenFanTool()
        Assert.Throws(Of InvalidCastException)(Sub() tool.NextFan.PerformClick())
    End Sub
End Class

Public Class PlotTests
    Inherits WizardTest

    Private Function OpenPlot() As frmPlot
        ' At least three readings give every channel points. Stopping the sampler keeps the
        ' readings, and the controller's values, equal to what the plot was built from.
        Do While Wizard.Readings.Count < 3
            NextReading()
        Loop
        Wizard.Sampler.Stop()
        Wizard.Plot.PerformClick()
        Return Application.OpenForms.OfType(Of frmPlot)().Single()
    End Function

    ''' <summary>
    ''' Clicks the chart on channel 1's legend entry (its second row, right of the plot), and
    ''' answers each dialog the click opens with the next button named; a colour dialog first gets
    ''' the colour given.
    ''' </summary>
    Private Sub ClickChannel(ByVal chart As AxiPlotX, ByVal plot As frmPlot, ByVal picked As Color, ByVal ParamArray answers() As String)
        Dim pending As New Queue(Of String)(answers)
        ' The click below blocks inside each modal dialog's own message loop, so a timer that
        ' ticks there presses the answers.
        Using answer As New Timer With {.Interval = 50}
            AddHandler answer.Tick,
                Sub()
                    For Each button As Button In Application.OpenForms.Cast(Of Form)().SelectMany(Function(f) f.Controls.OfType(Of Button)()).ToList()
                        If pending.Count > 0 AndAlso button.Text.Replace("&", "") = pending.Peek() Then
                            ' The colour is set before every answer, so it is already in place
                            ' when a colour dialog reads it on OK.
                            plot.ColorDialog1.Color = picked
                            pending.Dequeue()
                            button.PerformClick()
                            ' Only one button is pressed per tick, giving the next dialog time to
                            ' open before its answer is looked for.
                            Return
                        End If
                    Next
                End Sub
            answer.Start()
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, chart.Width - 100, 34, 0)
            For Each handler As String In {"OnMouseDown", "OnMouseUp"}
                ' OnMouseDown and OnMouseUp are protected, so reflection calls them directly with
                ' a point on channel 1's legend row.
                GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(chart, {click})
            Next
        End Using
        ' Every queued answer must have been used, so the click opened exactly the dialogs
        ' expected.
        Assert.Empty(pending)
    End Sub

    <Fact>
    Public Sub PlotWindowShowsTheSessionsReadingsInThreeCharts()
        Dim plot As frmPlot = OpenPlot()
        Dim last As Single() = Wizard.Readings.Last()
        Assert.Equal(Wizard.Readings.Count, plot.FanRPM.Channel(3).Points.Count)
        ' Temperature channel 2 is sensor 3. With the sampler stopped, the last reading equals the
        ' controller's current values.
        Assert.Equal(New PointF(last(0), Wizard.Fans.Temperature(2)), plot.Temperature.Channel(2).Points.Last())
        Assert.Equal(New PointF(last(0), Wizard.Fans.Duty(1)), plot.FanPWM.Channel(1).Points.Last())
        Assert.Equal(New PointF(last(0), Wizard.Fans.Rpm(3)), plot.FanRPM.Channel(3).Points.Last())
    End Sub

    <Fact>
    Public Sub ClickingAChannelTogglesItOrTakesThePickedColourOrLeavesIt()
        Dim plot As frmPlot = OpenPlot()
        For Each chart As AxiPlotX In {plot.Temperature, plot.FanPWM, plot.FanRPM}
            Dim channel As PlotChannel = chart.Channel(1)
            ClickChannel(chart, plot, Color.Empty, "Yes")
            Assert.False(channel.Visible)
            ClickChannel(chart, plot, Color.Empty, "Yes")
            Assert.True(channel.Visible)
            ClickChannel(chart, plot, Color.FromArgb(&H20, &H40, &H80), "No", "OK")
            ' The colour is stored with blue in the high byte, so red 20, green 40 and blue 80
            ' (hex) become 804020.
            Assert.Equal(&H804020UI, channel.Color)
            ClickChannel(chart, plot, Color.Empty, "Cancel")
            Assert.Equal(&H804020UI, channel.Color)
            Assert.True(channel.Visible)
        Next
    End Sub

    <Fact>
    Public Sub ZoomButtonsToggleTheZoomBoxAndTurningItOffResumesTracking()
        Dim plot As frmPlot = OpenPlot()
        For Each pair In {(plot.Zoom1, plot.Temperature), (plot.Zoom2, plot.FanPWM), (plot.Zoom3, plot.FanRPM)}
            Dim zoom As Button = pair.Item1, chart As AxiPlotX = pair.Item2
            zoom.PerformClick()
            Assert.Equal("Zoom Off", zoom.Text)
            Assert.True(chart.ZoomBox)
            ' Tracking is turned off here so the next check shows that switching the zoom off
            ' turns it back on.
            chart.XAxis(0).TrackingEnabled = False
            chart.YAxis(0).TrackingEnabled = False
            zoom.PerformClick()
            Assert.Equal("Zoom On", zoom.Text)
            Assert.False(chart.ZoomBox)
            Assert.True(chart.XAxis(0).TrackingEnabled And chart.YAxis(0).TrackingEnabled)
        Next
    End Sub

    <Fact>
    Public Sub ResizingSplitsTheHeightBetweenTheChartsAndMovesTheButtons()
        Dim plot As frmPlot = OpenPlot()
        plot.Size = New Size(800, 627)
        ' The charts share the height equally at 200 pixels each, so the second chart starts at
        ' 200.
        Assert.Equal(New Integer() {200, 200, 200}, {plot.Temperature.Height, plot.FanPWM.Height, plot.FanRPM.Height})
        Assert.Equal(200, plot.FanPWM.Top)
        ' Each zoom button sits 25 pixels above the bottom of its chart (200 − 25 = 175), at x =
        ' 720.
        Assert.Equal(New Point() {New Point(720, 175), New Point(720, 375), New Point(720, 575)}, {plot.Zoom1.Location, plot.Zoom2.Location, plot.Zoom3.Location})
    End Sub
End Class
