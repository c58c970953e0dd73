' Bundles a single-precision position, a color and a current flag, which all stay publicly
' settable after construction.
Imports System.ComponentModel.Design


Class cblPointer
    Public Sub New(pt As Single, c As Color, IsCurr As Boolean)
        pPos = pt
        pColor = c
        pIsCurr = IsCurr
    End Sub
    Public Property pPos As Single
    Public Property pColor As Color
    Public Property pIsCurr As Boolean
End Class
