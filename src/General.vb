''' <summary>
''' Linear interpolation helpers. Transpose maps X2's position between X2V and X2H onto the range
''' X1V..X1H, so 5 in 0..10 onto 100..200 gives about 150. IsBetween tests n against the half-open
''' range from the smaller bound (inclusive) to the larger (exclusive), so equal bounds always give
''' False.
''' </summary>
Module General
    Public Function Transpose(ByVal X1V As Single, ByVal X1H As Single, ByVal X2V As Single, ByVal X2H As Single, ByVal X2 As Single) As Single
        X2H += 0.00000001
        Dim X2Rel As Single = (X2 - X2V) / (X2H - X2V)
        Return X1V + X2Rel * (X1H - X1V)
    End Function

    Public Function IsBetween(ByVal n As Double, ByVal n1 As Double, ByVal n2 As Double) As Boolean
        If (n >= n1 And n < n2) Or (n >= n2 And n < n1) Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
