' Estimates the sun's position and a simulated ambient brightness from a date and the location
' stored in Standort. getSunPosition derives solar declination and the equation of time from the
' day of year. It turns clock time into an hour angle and returns height and azimuth in degrees.
' calc_GeoSunLux maps that height onto a brightness scale.
Imports System
Imports DalmeRex.modTools
Public Module modGeografics
    ''' <summary>
    ''' Factor that converts degrees to radians, about 0.01745.
    ''' </summary>
    Private Const rad As Single = (2 * Math.PI) / 360.0F
    Public Structure tSunPosition
        Dim Height As Single
        Dim Azimut As Single
    End Structure
    Public Function calc_GeoSunLux(ByVal [DateTime] As Date, Optional LängenGrad As Double = 10, Optional BreitenGrad As Double = 50, Optional SonnenWinkel As Single = 6) As Integer
        Dim ergebnis As Integer
        Try
            Dim SonnenPos As tSunPosition
            SonnenPos = getSunPosition([DateTime])


            ermittleSimulierteUmgebungsHelligkeit:
            ' Brightness rises linearly with sun height. With SonnenWinkel 6, a height of -6°
            ' gives 0, 0° gives 1000 and 54° gives 10000, the upper bound passed to setLimit.
            ergebnis = CType(((SonnenWinkel + SonnenPos.Height) / SonnenWinkel * 1000), Integer)
            setLimit(ergebnis, 0, 10000)
            Return ergebnis
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Returns radians, since the result goes straight into Math.Sin and Math.Cos.
    ''' </summary>
    Private Function SunDeklination(ByVal DayOfYear As Integer) As Single
        Return 0.409526325277017 * Math.Sin(0.0169060504029192 * (DayOfYear - 80.0856919827619))
    End Function
    Private Function TimeDifferenz(ByVal Deklination As Single, ByVal BreitenGrad As Double, Winkel As Single) As Single
        Return ((12 * Math.Acos((Math.Sin(Winkel) - Math.Sin(BreitenGrad) * Math.Sin(Deklination)) / (Math.Cos(BreitenGrad) * Math.Cos(Deklination))) / Math.PI))
    End Function
    ''' <summary>
    ''' The result is in hours, because it is added to the decimal clock hour.
    ''' </summary>
    Private Function TimeGleichung(ByVal DayofYear As Integer) As Single
        Return ((-0.170869921174742 * Math.Sin(0.0336997028793971 * DayofYear + 0.465419984181394) - 0.129890681040717 * Math.Sin(0.0178674832556871 * DayofYear - 0.167936777524864)))
    End Function
    Public Function getSunPosition([DateTime] As Date) As tSunPosition
        Try
            Dim SunHeight As Single   'Höhe in °
            Dim SunAzimut As Single  'Azimtu in °
            Dim ReturnValues As tSunPosition
            Dim Breitengrad As Double
            Dim Deklination As Single
            Dim HourAngle As Single
            Dim Zeitzone As Single
            Dim time As Double

            Dim cosDeklination As Single
            Dim sinDeklination As Single

            Dim cosHourAngle As Single
            Dim cosLongitude As Single
            Dim sinHourAngle As Single
            Dim sinLongitude As Single

            Dim Decimalhour As Single

            Decimalhour = [DateTime].Hour + [DateTime].Minute / 60

            Breitengrad = 0.01745329238474369 * Standort.GeoLat

            Deklination = SunDeklination([DateTime].DayOfYear)

            cosDeklination = Math.Cos(Deklination)
            sinDeklination = Math.Sin(Deklination)

            ' A "zzzz" offset such as "+01:00" is cut to "+01", which converts to 1.
            Zeitzone = [DateTime].ToString("zzzz").Substring(0, 3)


            ' Solar time measured from noon. At 13:00 with longitude 15 and offset +1, this gives
            ' 13+1-1-12 = 0, plus the equation of time.
            time = Decimalhour + Standort.GeoLon / 15 - Zeitzone - 12 + TimeGleichung([DateTime].DayOfYear)

            ' Each hour of solar time is 15 degrees of hour angle.
            HourAngle = time * 1.000000049212868 * 15 * rad

            cosHourAngle = Math.Cos(HourAngle)
            sinHourAngle = Math.Sin(HourAngle)

            cosLongitude = Math.Cos(Breitengrad)
            sinLongitude = Math.Sin(Breitengrad)


            SunAzimut = Math.Atan2(-cosDeklination * sinHourAngle, sinDeklination * cosLongitude - cosDeklination * cosHourAngle * sinLongitude)
            ' A negative Atan2 result is shifted by 2π, so the azimuth lies between 0 and 2π
            ' before it is converted to degrees.
            If SunAzimut < 0 Then SunAzimut = SunAzimut + 6.2831855F

            SunHeight = Math.Asin(sinDeklination * sinLongitude + cosDeklination * cosHourAngle * cosLongitude)

            ReturnValues.Azimut = SunAzimut / rad - 180
            ReturnValues.Height = SunHeight / rad

            Return ReturnValues
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Function
End Module
