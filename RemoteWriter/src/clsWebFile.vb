''' <summary>
''' One web page file packed into WPages.bin, with its name and data addresses for the FAT.
''' </summary>
Public Class clsWebFile
    Public strFileName As String
    Public i64_AddrFName As Long
    Public i64_AddrFData As Long
    Public ui32NumDataBytes As UInteger
    Public ui32NumTotBytes As UInteger
End Class
