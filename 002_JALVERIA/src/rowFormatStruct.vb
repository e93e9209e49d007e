' Describes a table layout as a row format holding metadata and an array of column descriptors,
' each carrying size, offset, type, index and range settings. Both classes copy by building new
' objects field by field. The row copies rebuild the column array and clone each column, so
' editing a copy's columns leaves the source untouched.
Imports System
Public Class colFormatStruct

    Public name As String
    Public displayName As String
    Public comment As String
    Public maxLen As Integer
    Public size As Integer
    Public fieldType As Integer
    Public offset As Integer
    Public indexed As Integer
    Public indexLen As Integer
    Public flags As UInt32
    Public min As Integer
    Public max As Integer
    Public dmin As Double
    Public dmax As Double
    Public prefix As String

    ''' <summary>
    ''' Assigns every field to a new instance; strings are shared, but .NET strings are immutable so
    ''' the copy still changes independently.
    ''' </summary>
    Public Function Copy() As colFormatStruct
        Dim TheCopy As colFormatStruct

        TheCopy = New colFormatStruct
        TheCopy.name = name
        TheCopy.displayName = displayName
        TheCopy.comment = comment
        TheCopy.maxLen = maxLen
        TheCopy.size = size
        TheCopy.fieldType = fieldType
        TheCopy.offset = offset
        TheCopy.indexed = indexed
        TheCopy.indexLen = indexLen
        TheCopy.flags = flags
        TheCopy.min = min
        TheCopy.max = max
        TheCopy.dmin = dmin
        TheCopy.dmax = dmax
        TheCopy.prefix = prefix
        Return TheCopy
    End Function

End Class

Public Class rowFormatStruct
    Public name As String
    Public columnCount As Integer
    Public rowBufferSize As Integer
    Public alDocNo As Integer
    Public flags As UInt32
    Public displayName As String
    Public columns() As colFormatStruct
    Public fileName As String
    Public headerSize As Integer
    Public locked As Integer
    Public loaded As Integer

#Region " Methods "
    ''' <summary>
    ''' Fills an existing object instead of creating one, so newRFS must not be Nothing, and
    ''' Me.columns needs at least columnCount non-null entries or the loop throws.
    ''' </summary>
    Public Sub CopyTo(ByRef newRFS As rowFormatStruct)
        newRFS.name = Me.name
        newRFS.columnCount = Me.columnCount
        newRFS.rowBufferSize = Me.rowBufferSize
        newRFS.alDocNo = Me.alDocNo
        newRFS.flags = Me.flags
        newRFS.displayName = Me.displayName
        newRFS.fileName = Me.fileName
        newRFS.headerSize = Me.headerSize
        ' An upper bound of columnCount - 1 gives exactly columnCount slots, e.g. 3 gives indices
        ' 0 to 2; a count of 0 yields an empty array and the loop never runs.
        ReDim newRFS.columns(Me.columnCount - 1)
        Dim i As Integer
        For i = 1 To Me.columnCount
            newRFS.columns(i - 1) = Me.columns(i - 1).Copy
        Next
    End Sub

    ''' <summary>
    ''' Returns Object, so callers must cast the result to rowFormatStruct before reaching its
    ''' fields.
    ''' </summary>
    Public Function Copy() As Object
        Dim i As Integer
        Dim newRFS As rowFormatStruct
        newRFS = New rowFormatStruct
        newRFS.name = Me.name
        newRFS.columnCount = Me.columnCount
        newRFS.rowBufferSize = Me.rowBufferSize
        newRFS.alDocNo = Me.alDocNo
        newRFS.flags = Me.flags
        newRFS.displayName = Me.displayName
        newRFS.fileName = Me.fileName
        newRFS.headerSize = Me.headerSize
        ReDim newRFS.columns(Me.columnCount - 1)
        For i = 1 To Me.columnCount
            newRFS.columns(i - 1) = Me.columns(i - 1).Copy
        Next
        Return newRFS
    End Function
#End Region
End Class
