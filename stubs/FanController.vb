' Stand-in for the chipset fan controller these machines lack: a simulated controller with fans
' (duty cycle in percent, automatic mode, speed that follows the duty) and temperature sensors.
' Advance moves it on in time: each fan's speed closes on its duty times the top speed, a fan in
' automatic mode takes its duty from the hottest sensor, and the sensors warm under a fixed load
' and cool with the fans' airflow.
Public Class FanController
    Public Const TopRpm As Single = 3000
    Private Const Ambient As Single = 25, SpinUpSeconds As Single = 2, HeatSeconds As Single = 20
    Private fanDuty(), fanRpm(), sensorTemp() As Single
    Private fanAuto() As Boolean

    Public Sub New(ByVal fans As Integer, ByVal sensors As Integer)
        ReDim fanDuty(fans - 1), fanRpm(fans - 1), fanAuto(fans - 1), sensorTemp(sensors - 1)
        For i As Integer = 0 To fans - 1
            fanAuto(i) = True
        Next
        For i As Integer = 0 To sensors - 1
            sensorTemp(i) = Ambient
        Next
    End Sub

    Public ReadOnly Property FanCount() As Integer
        Get
            Return fanDuty.Length
        End Get
    End Property

    Public ReadOnly Property SensorCount() As Integer
        Get
            Return sensorTemp.Length
        End Get
    End Property

    Public ReadOnly Property Duty(ByVal fan As Integer) As Single
        Get
            Return fanDuty(fan)
        End Get
    End Property

    Public ReadOnly Property Rpm(ByVal fan As Integer) As Single
        Get
            Return fanRpm(fan)
        End Get
    End Property

    Public ReadOnly Property Temperature(ByVal sensor As Integer) As Single
        Get
            Return sensorTemp(sensor)
        End Get
    End Property

    ''' <summary>Takes the fan out of automatic mode at the given duty, held within 0 to 100%.</summary>
    Public Sub SetDuty(ByVal fan As Integer, ByVal percent As Single)
        fanAuto(fan) = False
        fanDuty(fan) = Math.Max(0, Math.Min(100, percent))
    End Sub

    Public Sub SetAuto(ByVal fan As Integer)
        fanAuto(fan) = True
    End Sub

    Public Sub Advance(ByVal seconds As Single)
        ' Automatic fans run at 20% up to 35 °C and reach 100% at 55 °C.
        Dim autoDuty As Single = Math.Max(20, Math.Min(100, 20 + (sensorTemp.Max() - 35) * 4))
        Dim airflow As Single = 0
        For i As Integer = 0 To FanCount - 1
            If fanAuto(i) Then fanDuty(i) = autoDuty
            fanRpm(i) += (fanDuty(i) / 100 * TopRpm - fanRpm(i)) * Math.Min(1, seconds / SpinUpSeconds)
            airflow += fanRpm(i) / TopRpm
        Next
        ' Sensor n carries a load of 10 + 10n degrees over ambient with one fan at full speed.
        For s As Integer = 0 To SensorCount - 1
            Dim settled As Single = Ambient + (10 + 10 * s) * 2 / (1 + airflow)
            sensorTemp(s) += (settled - sensorTemp(s)) * Math.Min(1, seconds / HeatSeconds)
        Next
    End Sub
End Class
