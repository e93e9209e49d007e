''' <summary>
''' Groups a name, an integer size, and a date kept as a string.
''' </summary>
Public Structure IEEntry
    Public name As String
    Public size As Integer
    Public fdate As String
End Structure
