Public Class Plural

    Public Name As String = ""
    Public Real As Double
    Public Imag As Double

    ''' <summary>
    ''' The principal square root of z, the one with a real part of zero or more.
    ''' </summary>
    Public Function PluralSqrt(ByVal z As Plural) As Plural
        Dim r As Double = Math.Sqrt((Math.Sqrt(z.Real * z.Real + z.Imag * z.Imag) + Math.Abs(z.Real)) / 2)
        PluralSqrt = New Plural
        If r = 0 Then Return PluralSqrt
        If z.Real >= 0 Then
            PluralSqrt.Real = r
            PluralSqrt.Imag = z.Imag / (2 * r)
        Else
            PluralSqrt.Real = Math.Abs(z.Imag) / (2 * r)
            PluralSqrt.Imag = If(z.Imag < 0, -r, r)
        End If
    End Function
End Class
