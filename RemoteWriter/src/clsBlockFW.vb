''' <summary>
''' One 128-byte memory block read from a .mot/.motx file.
''' </summary>
Public Class clsBlockFW
    Public ui64MemStartAddr As UInt64
    Public ui64MemEndAddr As UInt64
    Public ui32NumBytes As Integer
    Public byMemVal(127) As Byte
End Class
