''' <summary>
''' A new instance leaves the documents array Nothing until one is assigned.
''' </summary>
Public Structure accessLevelStruct
    Public administrator As Boolean
    Public documents As Integer()
    Public description As String
    Public oldIndex As Integer
End Structure
