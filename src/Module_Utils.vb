' Provides the invariant culture used when numbers are written, and a linear resampler that
' stretches or shrinks a Single array in place to a new length, using a straight-line
' interpolation helper.
Imports System.Globalization
Module Module_Utils
    ''' <summary>
    ''' Invariant culture makes numbers format with a dot whatever the system locale.
    ''' </summary>
    Friend GCI As CultureInfo = CultureInfo.InvariantCulture

    '=================================================================================================
    '   Resample an Array at New Size
    '=================================================================================================
    Friend Sub Array_Resample(ByRef aold() As Single, ByVal NewSize As Integer)
        Dim OldSize As Integer = aold.Length
        ' Arrays with fewer than two values, a target size below one, or an unchanged size are
        ' left as they are.
        If OldSize < 2 Then Return
        If NewSize < 1 Then Return
        If NewSize = OldSize Then Return
        Dim Steps As Double = NewSize / (OldSize - 1)
        Dim anew(NewSize - 1) As Single

        Dim R1 As Integer
        Dim R2 As Integer
        ' When upsampling, old interval i spans new indexes CInt(i*Steps) to CInt((i+1)*Steps)-1.
        ' For example, 3 values resampled to 6 gives Steps 3: indexes 0 to 2 ramp from aold(0) to
        ' aold(1), and 3 to 5 from aold(1) to aold(2).
        If NewSize > OldSize Then
            'for every old interval interpolate the new bars
            For i As Integer = 0 To OldSize - 2
                R1 = CInt(i * Steps)
                R2 = CInt((i + 1) * Steps) - 1
                For k As Integer = R1 To R2
                    anew(k) = InterpolateAndExtrapolate(R1, R2, k, aold(i), aold(i + 1))
                Next
            Next
        Else
            'for every new bar make average between old bars
            Dim n As Integer, v As Single
            For i As Integer = 0 To NewSize - 1
                n = 0
                v = 0
                ' Each new slot averages the old indexes that map onto it; for example, 8 values
                ' resampled to 4 averages 0-1, 2-3, 4-5 and 6-7.
                For k As Integer = CInt(i / NewSize * OldSize) To CInt((i + 1) / NewSize * OldSize) - 1
                    v += aold(k)
                    n += 1
                Next
                anew(i) = v / n
            Next
        End If
        aold = anew
    End Sub
    Friend Function InterpolateAndExtrapolate(ByVal i1 As Single, ByVal i2 As Single, ByVal ix As Single, ByVal v1 As Single, ByVal v2 As Single) As Single
        If i2 = i1 Then Return v1
        Return v1 + (v2 - v1) * (ix - i1) / (i2 - i1)
    End Function

End Module
