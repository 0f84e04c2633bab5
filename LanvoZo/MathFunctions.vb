''' <summary>
''' Great-circle distance by the spherical law of cosines, with the degree and radian conversions
''' and arccosine it calls, plus a bit-test parity check. Untyped arguments make the arithmetic
''' late-bound.
''' </summary>
Public Class MathFunctions
    Private Const pi As Double = 3.141592653589793

    Public Shared Function CalcDistance(ByVal lat1, ByVal lon1, ByVal lat2, ByVal lon2, ByVal unit)
        Dim theta, dist
        theta = lon1 - lon2
        dist = Math.Sin(deg2rad(lat1)) * Math.Sin(deg2rad(lat2)) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Cos(deg2rad(theta))
        dist = acos(dist)
        dist = rad2deg(dist)
        ' Degrees of arc times 60 gives nautical miles, times 1.1515 statute miles: one degree of
        ' longitude at the equator gives 69.09 miles, or 111.19 with unit K. Any unit other than K
        ' or N stays in miles.
        dist = dist * 60 * 1.1515

        Select Case UCase(unit)
            Case "K"
                dist = dist * 1.609344
            Case "N"
                dist = dist * 0.8684
        End Select

        CalcDistance = dist
    End Function


    Public Shared Function acos(ByVal cosine) As Object
        ' Arccosine through the arctangent identity. A cosine of 1 or -1, or one that rounding pushes
        ' just past it, gives zero (Nothing) or pi.
        If Math.Abs(cosine) < 1 Then acos = pi / 2 - Math.Atan(cosine / Math.Sqrt(1 - cosine * cosine)) _
        Else If cosine <= -1 Then acos = pi
    End Function

    Public Shared Function deg2rad(ByVal Deg)
        deg2rad = CDbl((Deg * pi) / 180)
    End Function

    Public Shared Function rad2deg(ByVal Rad)
        rad2deg = CDbl((Rad * 180) / pi)
    End Function

    Public Shared Function IsOdd(paramId As Long)
        Return (paramId And 1) <> 0
    End Function
End Class
