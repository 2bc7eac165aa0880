''' <summary>
''' Stores a named two-dimensional array of doubles whose row count is kept in m. SetK copies an
''' array in and GetK copies it back out. Both derive the column count as element count divided by
''' m, so m must be nonzero first, or integer division throws.
''' </summary>
Public Class Matrix

    Public K1(,) As Double = New Double(0, 0) {}
    Private Name1 As String = ""
    Private m1 As Int16 = 0
    Public Property Name() As String
        Get
            Return Name1
        End Get
        Set(ByVal value As String)
            Name1 = value
        End Set
    End Property
    Public Property m() As Int16
        Get
            Return m1
        End Get
        Set(ByVal value As Int16)
            m1 = value
        End Set
    End Property
    Public Function GetK(ByRef k(,) As Double) As Boolean
        Dim mm As Integer = m1
        ' For example, 12 elements with m = 3 gives 4 columns, so the upper bounds become 2 and 3.
        Dim nn As Integer = K1.Length \ m1
        mm -= 1
        nn -= 1
        Dim Rm As Integer = nn
        ReDim k(mm, nn)
        For i As Integer = 0 To m1 - 1
            For j As Integer = 0 To Rm
                k(i, j) = K1(i, j)
            Next
        Next
        Return True
    End Function
    Public Function SetK(ByVal k(,) As Double) As Boolean
        Dim mm As Integer = m1
        Dim nn As Integer = k.Length \ m1
        mm -= 1
        nn -= 1
        Dim Rm As Integer = nn

        ' ReDim without Preserve resets K1 to zeros, so any entry skipped below stays 0.
        ReDim K1(mm, nn)
        If FormNumber.MatrixZeroIsOpen Then
            For i As Integer = 0 To m1 - 1
                For j As Integer = 0 To Rm
                    ' When the threshold mode is on, entries smaller in magnitude than
                    ' FormNumber.MatrixZero are dropped as zero.
                    If Math.Abs(k(i, j)) >= FormNumber.MatrixZero Then
                        K1(i, j) = k(i, j)
                    End If
                Next
            Next
        Else
            For i As Integer = 0 To m1 - 1
                For j As Integer = 0 To Rm
                    K1(i, j) = k(i, j)
                Next
            Next
        End If
        Return True
    End Function
    Public Sub New()
        K1(0, 0) = 0
    End Sub
End Class
