' Collects weather readings (sun brightness per compass direction, wind speed and rain) and raises
' an event when each is set. setSensorFeedBack routes a sensor's value by its function into the
' SunLightness indexer or WindIstWert, whose setters store it and raise SunChanged or WindChanged.
' The constructor starts a five-minute timer that resets WindMaxWert to the current wind, so the
' maximum spans one timer period. Every member catches its own errors and hands them to
' storeException.
Option Strict On
Option Explicit On
Imports System.Threading

Public Class class_Wetter
    ''' <summary>
    ''' Five slots (indices 0 to 4) indexed by eHimmelsrichtung values; SunLights exposes this same
    ''' array.
    ''' </summary>
    Dim m_SunLightness(4) As Integer
    ''' <summary>
    ''' Marks which directions have reported at least once; no member here sets an entry back to
    ''' False.
    ''' </summary>
    Dim m_SunAvailable(4) As Boolean
    Private Property m_Rain As Boolean

    Private Property m_WindIstWert As Integer

    Public Property WindMaxWert As Integer

    Public Property isSunControllerRead As Boolean

    Private Property m_TimerMaxWind As Windows.Forms.Timer

    Public Property SunHeight As Single

    Public Property SunAzimut As Single

    Public Property HausRotation As Single
    Sub New()
        Try
            ' 300000 ms is five minutes; a Forms timer raises Tick through the message loop of the
            ' thread that created it.
            m_TimerMaxWind = New Windows.Forms.Timer With {.Interval = 300000}
            AddHandler m_TimerMaxWind.Tick, AddressOf m_TimerMaxWind_Tick
            m_TimerMaxWind.Start()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Public Property WindIstWert As Integer
        Set(value As Integer)
            Dim maxWindChanged As Boolean
            Try
                m_WindIstWert = value
                If WindMaxWert < m_WindIstWert Then
                    WindMaxWert = m_WindIstWert
                    maxWindChanged = True
                End If
                RaiseEvent WindChanged(m_WindIstWert, maxWindChanged)
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
        Get
            Return m_WindIstWert
        End Get
    End Property
    Public Property Rain As Boolean
        Set(value As Boolean)
            Try
                If Not m_Rain = value Then
                    m_Rain = value
                    RaiseEvent RainChanged(m_Rain)
                End If
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
        Get
            Return m_Rain
        End Get
    End Property

    Event SunChanged(Himmelsrichtung As eHimmelsrichtung, Value As Integer)
    Event WindChanged(Wind As Integer, maxWindChanged As Boolean)
    Event RainChanged(Rain As Boolean)
    ''' <summary>
    ''' Returns the backing array itself, so callers can change stored values without raising any
    ''' event.
    ''' </summary>
    Public ReadOnly Property SunLights As Integer()
        Get
            Return m_SunLightness
        End Get
    End Property
    ''' <summary>
    ''' Default property: instance(eHimmelsrichtung.Ost) = x goes through this setter.
    ''' </summary>
    Default Public Property SunLightness(Himmelsrichtung As eHimmelsrichtung) As Integer
        Set(value As Integer)
            Try
                Select Case Himmelsrichtung
                    Case eHimmelsrichtung.Nord
                        setLimit(value, 0, 1000)
                    Case Else
                        setLimit(value, 0, 100000)
                End Select
                m_SunAvailable(CInt(Himmelsrichtung)) = True
                ' True once each of the four directions has reported at least once.
                isSunControllerRead = m_SunAvailable(eHimmelsrichtung.Ost) And m_SunAvailable(eHimmelsrichtung.Süd) And m_SunAvailable(eHimmelsrichtung.West) And m_SunAvailable(eHimmelsrichtung.Nord)

                ' While the north geo reading is below 500, every direction from Nord to West gets
                ' the same value. Example: reading 300, no north sensor present, setting Ost to
                ' 2000 stores 300 in every such slot and raises SunChanged for each.
                If SunSensorNordGeo.Value < 500 Then
                    If SunSensorNordIsPresent Then
                        setLimit(value, 0, CInt(SunSensorNordGeo.Value))
                    Else
                        value = CInt(SunSensorNordGeo.Value)
                    End If
                    For Richtung As eHimmelsrichtung = eHimmelsrichtung.Nord To eHimmelsrichtung.West
                        m_SunLightness(Richtung) = value
                        RaiseEvent SunChanged(Richtung, value)
                    Next
                Else
                    ' Otherwise only the given direction is stored, with the north reading passed
                    ' as the lower bound.
                    setLimit(value, CInt(SunSensorNordGeo.Value), 100000)
                    m_SunLightness(Himmelsrichtung) = value
                    RaiseEvent SunChanged(Himmelsrichtung, value)
                End If

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
        End Set
        Get
            Return m_SunLightness(CInt(Himmelsrichtung))
        End Get
    End Property

    ''' <summary>
    ''' Starts at 0, so it returns 0 when no slot is positive; slots never written count as 0.
    ''' </summary>
    Public ReadOnly Property SunMaxValue As Integer
        Get
            Dim maxValue As Integer = 0
            Try
                For Each SunValue As Integer In m_SunLightness
                    If SunValue > maxValue Then
                        maxValue = SunValue
                    End If
                Next
            Catch ex As Exception
                storeException(ex, Nothing)
            End Try
            Return maxValue
        End Get
    End Property
    Private Sub m_TimerMaxWind_Tick(sender As Object, e As EventArgs)
        Try
            ' Drops the old maximum, so the next higher WindIstWert starts a new peak; a value of
            ' 12 is shown as "12m/s".
            WindMaxWert = m_WindIstWert
            If Not public_frmInfo Is Nothing Then
                public_frmInfo.Img_Wind.Value2 = Format(WindMaxWert, "0m/s")
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sensors whose function matches none of these five cases are ignored; a failing CInt
    ''' conversion is caught below.
    ''' </summary>
    Friend Sub setSensorFeedBack(sensor As clDalmeRex_Sensor)
        Try
            Select Case sensor.Funktion
                Case eSensorFunktion.SonneNord
                    SunLightness(eHimmelsrichtung.Nord) = CInt(sensor.Value)
                Case eSensorFunktion.SonneOst
                    SunLightness(eHimmelsrichtung.Ost) = CInt(sensor.Value)
                Case eSensorFunktion.SonneSüd
                    SunLightness(eHimmelsrichtung.Süd) = CInt(sensor.Value)
                Case eSensorFunktion.SonneWest
                    SunLightness(eHimmelsrichtung.West) = CInt(sensor.Value)
                Case eSensorFunktion.Counter
                    WindIstWert = CInt(sensor.Value)
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one entry for each match in WetterSensors and one for each match in WindSensors. A
    ''' function in neither list yields an empty list, and one in both yields two entries. On an
    ''' error, the entries added so far are returned.
    ''' </summary>
    Friend Function getSensorUsage(sensor As clDalmeRex_Sensor) As List(Of clReferenzObject)
        getSensorUsage = New List(Of clReferenzObject)
        Try
            For Each Sun As eSensorFunktion In WetterSensors
                If Not sensor.Funktion = Sun Then Continue For
                getSensorUsage.Add(New clReferenzObject With {.Name = sensor.Name, .ObjTyp = eReferenzObjTyp.Wetter, .Source = sensor, .Sensor = sensor.Name, .Usage = "Wetter"})
            Next
            For Each windsensor As eSensorFunktion In WindSensors
                If Not sensor.Funktion = windsensor Then Continue For
                getSensorUsage.Add(New clReferenzObject With {.Name = sensor.Name, .ObjTyp = eReferenzObjTyp.Wetter, .Source = sensor, .Sensor = sensor.Name, .Usage = "Wetter"})
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Function
End Class
