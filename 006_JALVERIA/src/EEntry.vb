''' <summary>
''' Value-type record holding one entry's id, type, error code, time, user, ip, port, link fields,
''' BLOB, message fields and time taken; assigning it copies every field.
''' </summary>
Public Structure EEntry
    ' Public variables
    Public id As Integer
    Public type As Integer
    Public sysErr As Integer
    Public ETime As DateTime
    Public user As String
    Public ip As Integer
    Public port As Integer
    Public linkID As Integer
    Public linkFile As Integer
    Public BLOB As Integer
    Public msg As String
    Public msgID As Integer
    Public msgEnd As Boolean
    Public timeTaken As Integer
End Structure
