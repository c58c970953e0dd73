' Stand-in for the maker's Pribevel library: numbered Single values shared between the programs
' of this machine through a memory-mapped file in the temp folder, Pribevel_Slots.bin:
' Count slots of 4 bytes each, slot N at byte N * 4, little-endian.
Imports System.IO.MemoryMappedFiles

Public Class Slots
    Public Const Count As Integer = 1000
    Private Shared ReadOnly View As MemoryMappedViewAccessor = MemoryMappedFile.CreateFromFile(
        Path.Combine(Path.GetTempPath(), "Pribevel_Slots.bin"), FileMode.OpenOrCreate, Nothing, Count * 4).CreateViewAccessor()

    ''' <summary>The slot's value, 0 where it holds NaN or the slot does not exist.</summary>
    Public Shared Function ReadSlot_NoNan(ByVal slot As Integer) As Single
        If slot < 0 OrElse slot >= Count Then Return 0
        Dim v As Single = View.ReadSingle(slot * 4)
        If Single.IsNaN(v) Then Return 0
        Return v
    End Function

    ''' <summary>Stores the value; a slot that does not exist is left alone.</summary>
    Public Shared Sub WriteSlot(ByVal slot As Integer, ByVal v As Single)
        If slot < 0 OrElse slot >= Count Then Return
        View.Write(slot * 4, v)
    End Sub
End Class
