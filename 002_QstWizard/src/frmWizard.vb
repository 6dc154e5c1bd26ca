''' <summary>
''' The wizard's main form: each fan's use and maximum duty, the fan controller it commands, the
''' readings it takes each second, and the buttons that open the fan tool and the plot window.
''' Rows past the controller's fan count stay disabled.
''' </summary>
Public Class frmWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Eight use boxes, one per possible fan row; rows at or past FCCount are disabled in the
    ''' constructor, so with the four-fan controller below only the first four can be changed.
    ''' </summary>
    Friend FC1Use, FC2Use, FC3Use, FC4Use, FC5Use, FC6Use, FC7Use, FC8Use As New ComboBox
    Friend Fan1MaxDC, Fan2MaxDC, Fan3MaxDC, Fan4MaxDC, Fan5MaxDC, Fan6MaxDC, Fan7MaxDC, Fan8MaxDC As New TextBox
    Friend WithEvents FanTool, Plot As New Button
    Friend WithEvents Sampler As New Timer
    ''' <summary>
    ''' Four fans and three sensors, so FCCount is 4 and each reading has 1 + 3 + 4 + 4 = 12 values.
    ''' Field initializers run before the constructor body, so FCCount is already valid there.
    ''' </summary>
    Friend Fans As New FanController(4, 3)
    ''' <summary>
    ''' One row a second: the session time, then each sensor's temperature, each fan's duty and
    ''' each fan's speed, in the order of the plot window's charts.
    ''' </summary>
    Friend Readings As New List(Of Single())
    ''' <summary>
    ''' Kept past the constructor because Plot_Click names each fan channel after the use selected
    ''' in its row.
    ''' </summary>
    Private Uses() As ComboBox

    Public Sub New()
        Uses = New ComboBox() {FC1Use, FC2Use, FC3Use, FC4Use, FC5Use, FC6Use, FC7Use, FC8Use}
        Dim maxDC() As TextBox = {Fan1MaxDC, Fan2MaxDC, Fan3MaxDC, Fan4MaxDC, Fan5MaxDC, Fan6MaxDC, Fan7MaxDC, Fan8MaxDC}
        Text = "Fan Tuning Wizard"
        ClientSize = New Size(330, 330)
        Controls.Add(New Label With {.Text = "Fan use", .Location = New Point(60, 10), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Max duty %", .Location = New Point(200, 10), .AutoSize = True})
        For i As Integer = 0 To 7
            Controls.Add(New Label With {.Text = "Fan " & (i + 1), .Location = New Point(12, 37 + 28 * i), .AutoSize = True})
            Uses(i).DropDownStyle = ComboBoxStyle.DropDownList
            Uses(i).Items.AddRange(New Object() {"CPU", "System", "Memory", "Power Supply", "Auxiliary"})
            ' Defaults cycle through the five uses: fan 1 CPU, fan 3 Memory, fan 4 Power Supply,
            ' fan 6 CPU again.
            Uses(i).SelectedIndex = i Mod 5
            Uses(i).SetBounds(60, 34 + 28 * i, 130, 21)
            maxDC(i).Text = "100"
            maxDC(i).SetBounds(200, 34 + 28 * i, 60, 21)
            Uses(i).Enabled = i < FCCount
            maxDC(i).Enabled = i < FCCount
            Controls.AddRange(New Control() {Uses(i), maxDC(i)})
        Next
        FanTool.Text = "Fan Tool..."
        FanTool.SetBounds(12, 268, 120, 30)
        Plot.Text = "Plot Readings..."
        Plot.SetBounds(140, 268, 120, 30)
        Controls.AddRange(New Control() {FanTool, Plot})
        Sampler.Interval = 1000
        ' Sampling starts as soon as the form is built; each tick appends one row to Readings.
        Sampler.Enabled = True
    End Sub

    Public ReadOnly Property FCCount() As Integer
        Get
            Return Fans.FanCount
        End Get
    End Property

    Public Sub SetPWMAuto(ByVal fan As Integer)
        Fans.SetAuto(fan)
    End Sub

    ''' <summary>
    ''' SetDuty also takes each fan out of automatic mode, so the fans stay at 0% until SetPWMAuto
    ''' is called for them.
    ''' </summary>
    Public Sub SetFansToMin()
        For i As Integer = 0 To FCCount - 1
            Fans.SetDuty(i, 0)
        Next
    End Sub

    Public Sub SetPWMDuty(ByVal fan As Integer, ByVal duty As Single)
        Fans.SetDuty(fan, duty)
    End Sub

    Private Sub Sampler_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Sampler.Tick
        ' The simulation moves on by the timer interval in seconds, so a shorter interval also
        ' makes each step smaller.
        Fans.Advance(Sampler.Interval / 1000)
        ' The time comes from the reading count times the current interval, not from a clock. At
        ' 1000 ms the third reading is stamped 2 s; after the interval changes, later stamps use
        ' the new interval.
        Dim row As New List(Of Single) From {Readings.Count * Sampler.Interval / 1000}
        For s As Integer = 0 To Fans.SensorCount - 1
            row.Add(Fans.Temperature(s))
        Next
        For f As Integer = 0 To FCCount - 1
            row.Add(Fans.Duty(f))
        Next
        For f As Integer = 0 To FCCount - 1
            row.Add(Fans.Rpm(f))
        Next
        Readings.Add(row.ToArray())
    End Sub

    Private Sub FanTool_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FanTool.Click
        Call New RLPopup().Show(Me)
    End Sub

    Private Sub Plot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Plot.Click
        Dim form As New frmPlot
        ' One running column index across all three charts follows the row layout: temperatures in
        ' columns 1–3, duties in 4–7 and speeds in 8–11, with column 0 as the x value.
        Dim column As Integer = 1
        For Each chart As AxiPlotLibrary.AxiPlotX In New AxiPlotLibrary.AxiPlotX() {form.Temperature, form.FanPWM, form.FanRPM}
            Dim count As Integer = If(chart Is form.Temperature, Fans.SensorCount, FCCount)
            For i As Integer = 0 To count - 1
                If chart Is form.Temperature Then
                    chart.AddChannel("Sensor " & (i + 1) & " °C")
                Else
                    ' For example, "Fan 1 CPU duty %". The use is read when the plot opens, so a
                    ' later change to a row's use does not rename the channel.
                    chart.AddChannel("Fan " & (i + 1) & " " & Uses(i).SelectedItem & If(chart Is form.FanPWM, " duty %", " RPM"))
                End If
                For Each row As Single() In Readings
                    ' The charts are filled once from the readings present at the click; readings
                    ' taken after that are not added.
                    chart.Channel(i).AddXY(row(0), row(column))
                Next
                column += 1
            Next
        Next
        form.Show()
    End Sub
End Class
