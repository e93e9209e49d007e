''' <summary>
''' Value-type header holding version, type, fileID, maxSlots, nextPos, nextID and a byteSwap flag.
''' </summary>
Public Structure EHeader
    Public version As Integer
    Public type As Integer
    Public fileID As Integer
    Public maxSlots As Integer
    Public nextPos As Integer
    Public nextID As Integer
    Public byteSwap As Boolean
End Structure
