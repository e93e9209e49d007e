' Edits the field list of one database table in an Infragistics grid and writes it back to the
' archive as the table's new definition. When the form is shown it restores its layout from the
' registry and decides whether the table may be edited. It then copies curDoc's columns into
' UltraDataSource1 through UpdateGridFromCurDoc. Each toolbar click first commits the pending grid
' row and then dispatches; saving runs ValidateGrid, rebuilds curDoc.columns from the rows, and
' sends curDoc to myArchive under its lock. The dirty flag is shared by the edit handlers, the
' save, the closing prompt and the final DialogResult. The grid events keep at most one ChildID
' row, allow it only on String fields, and fill in default lengths and display names.
#Region "Imports"
Imports System.ComponentModel
Imports COA.Globalization
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
#End Region

Public Class EditTableForm
#Region "Private Declarations"
    ''' <summary>
    ''' Archive the form reads and writes: it answers the emptiness check, takes the locked update,
    ''' and supplies the table list and server version for the options dialog. It must be assigned
    ''' before the form is shown.
    ''' </summary>
    Public myArchive As DbArchive
    ''' <summary>
    ''' Table definition being edited. It must be set before Shown runs, because Shown reads its
    ''' name, flags and columns, and a successful save rebuilds its columns array in place.
    ''' </summary>
    Public curDoc As rowFormatStruct ' Current document
    ''' <summary>
    ''' True while edits have not been sent to the archive. Grid edits, field add/delete/move,
    ''' display-name and option changes set it; Shown and a successful UpdateDocument clear it.
    ''' FormClosing prompts on it and FormClosed maps it to the DialogResult.
    ''' </summary>
    Private dirty As Boolean
    Private changed As Boolean
    ''' <summary>
    ''' Prefix carried by the child-identifier column. Shown takes it from the column flagged
    ''' FF_CHILD, SetDocOptions may replace it, and UpdateDocument writes it onto whichever row has
    ''' ChildID checked.
    ''' </summary>
    Private childPrefix As String = ""
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Persists the window and grid column layout under the current user's registry key so
    ''' LoadDisplayLayout can restore it next time.
    ''' </summary>
    Private Sub SaveDisplayLayout()
        ' Save the current display state in the application registry
        Try
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "WindowState", WindowState)
            ' Position and size are stored only for a normal window, so a maximized or minimized
            ' session never overwrites the last restorable bounds.
            If WindowState = FormWindowState.Normal Then
                My.Computer.Registry.SetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Top", Top)
                My.Computer.Registry.SetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Left", Left)
                My.Computer.Registry.SetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Width", Width)
                My.Computer.Registry.SetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Height", Height)
            End If
            ' Column widths are keyed by the grid column key without spaces plus "Width", and
            ' LoadDisplayLayout reads the same names back.
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "NameWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Name").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "DisplayNameWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Display Name").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "FieldTypeWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Field Type").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "MaxLengthWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Max Length").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "IndexedWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Indexed").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "RequiredWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Required").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "HiddenWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Hidden").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "SystemWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("System").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "UseMinMaxWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Use Min Max").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "MinWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Min").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "MaxWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Max").Width)
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "CommentWidth", _
                ugTable.DisplayLayout.Bands(0).Columns("Comment").Width)
            ' The advanced-view toggle state is saved with the layout so the next session can
            ' restore it.
            Dim tAdvanced As StateButtonTool = UltraToolbarsManager1.Tools("SetAdvancedButton")
            My.Computer.Registry.SetValue _
                ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "AdvancedMode", tAdvanced.Checked)
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores what SaveDisplayLayout stored, and uses each current value as the fallback when
    ''' nothing is stored. Any exception ends the restore silently, and every later step is skipped,
    ''' including the ChildID caption.
    ''' </summary>
    Private Sub LoadDisplayLayout()
        ' Load the saved registry state
        Try
            ' The stored state comes back as a string or number and is parsed into
            ' FormWindowState. With no stored value the form opens maximized.
            WindowState = _
                [Enum].Parse(GetType(FormWindowState), _
                My.Computer.Registry.GetValue( _
                    "HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "WindowState", _
                    FormWindowState.Maximized))
            ' Bounds are applied only when the restored state is Normal, which matches the
            ' condition under which they were saved.
            If WindowState = FormWindowState.Normal Then
                Top = My.Computer.Registry.GetValue( _
                    "HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Top", Top)
                Left = My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Left", Left)
                Width = My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Width", Width)
                Height = My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "Height", Height)
            End If
            Dim tAdvanced As StateButtonTool = UltraToolbarsManager1.Tools("SetAdvancedButton")
            ' Only the button's checked state is restored here; the column visibility that goes
            ' with advanced mode is set by ToggleAdvancedView.
            tAdvanced.Checked = My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "AdvancedMode", _
                    tAdvanced.Checked)
            'Force the latest size to be known
            Application.DoEvents()

            ugTable.DisplayLayout.Bands(0).Columns("Name").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "NameWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Name").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Display Name").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "DisplayNameWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Display Name").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Field Type").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "FieldTypeWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Field Type").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Max Length").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "MaxLengthWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Max Length").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Indexed").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "IndexedWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Indexed").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Required").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "RequiredWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Required").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Hidden").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "HiddenWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Hidden").Width)

            ugTable.DisplayLayout.Bands(0).Columns("System").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "SystemWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("System").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Use Min Max").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "UseMinMaxWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Use Min Max").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Min").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "MinWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Min").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Max").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "MaxWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Max").Width)

            ugTable.DisplayLayout.Bands(0).Columns("Comment").Width = _
                My.Computer.Registry.GetValue _
                    ("HKEY_CURRENT_USER\Software\ElviRa\DbTable\EditTableForm", "CommentWidth", _
                    ugTable.DisplayLayout.Bands(0).Columns("Comment").Width)

            ' The ChildID header is localized here rather than in the designer, with "Child ID" as
            ' the fallback text.
            ugTable.DisplayLayout.Bands(0).Columns("ChildID").Header.Caption = _
                UIFactory.GetString("EditTableForm.ugTable.ChildID.Caption", "Child ID")
        Catch exc As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Lists the three field types that carry a Max Length: String, ASCII and UTF-8. Callers use it
    ''' to decide when a length cell is shown, defaulted or saved.
    ''' </summary>
    Private Function IsStringType(ByVal ft As Integer) As Boolean
        Return (ft = DBA_FT.FT_STRING) Or (ft = DBA_FT.FT_ASCII) Or (ft = DBA_FT.FT_UTF8)
    End Function

    ''' <summary>
    ''' Case-insensitive equality, so "Name" and "NAME" count as the same field name in the
    ''' duplicate check.
    ''' </summary>
    Private Function Match(ByVal s1 As String, ByVal s2 As String) As Boolean
        Match = (String.Compare(s1, s2, True) = 0)
    End Function

    ''' <summary>
    ''' Checks the grid rows before a save. It returns False at the first problem, after showing a
    ''' message and putting the offending Name cell into edit mode where there is one. It returns
    ''' True when every check passes, and UpdateDocument tests the result against False.
    ''' </summary>
    Private Function ValidateGrid() As Object
        Dim i As Integer
        Dim j As Integer
        Dim s As String
        Dim t As String
        Dim found As Boolean
        Dim ftValue As Object

        'Validate that each row has a non zero length name and that the name is unique
        For i = 0 To ugTable.Rows.Count - 1
            s = CType(ugTable.Rows(i).Cells("Name").Value, String)
            If s = "" Then
                MsgBox(String.Format(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_ROW_NO_NAME", "Row {0} has no name"), i + 1))
                ugTable.Rows(i).Cells("Name").Activate()
                ugTable.PerformAction(UltraWinGrid.UltraGridAction.EnterEditMode)
                Return False
            Else
                If DbArchive.IsValidID(s) = False Then
                    t = MessageFactory.GetString("EDIT_TABLE_FORM_ERR_INVALID_NAME", "{0} is not a valid field name" & vbCrLf & "Field names should begin A-Z or a-z, and then use the following A-Z, a-z, 0-9 or _")
                    MsgBox(String.Format(t, s))
                    ugTable.Rows(i).Cells("Name").Activate()
                    ugTable.PerformAction(UltraWinGrid.UltraGridAction.EnterEditMode)
                    Return False
                End If
                If Len(s) > 127 Then
                    t = MessageFactory.GetString("EDIT_TABLE_FORM_ERR_NAME_TOO_LONG", "{0} is too long for a field name. Maximum length is 127")
                    MsgBox(String.Format(t, s))
                    ugTable.Rows(i).Cells("Name").Activate()
                    ugTable.PerformAction(UltraWinGrid.UltraGridAction.EnterEditMode)
                    Return False
                End If
            End If
        Next

        ' Compares every pair of rows once (i before j) and focuses the later of the two. With
        ' rows "Id", "Name", "ID", the pair i=0 and j=2 matches, and the third row is focused.
        For i = 0 To ugTable.Rows.Count - 2
            s = CType(ugTable.Rows(i).Cells("Name").Value, String)
            For j = i + 1 To ugTable.Rows.Count - 1
                If Match(s, CType(ugTable.Rows(j).Cells("Name").Value, String)) Then
                    MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_DUPLICATE_NAME", "Duplicate name detected") & vbCrLf & s)
                    ugTable.Rows(j).Cells("Name").Activate()
                    ugTable.PerformAction(UltraWinGrid.UltraGridAction.EnterEditMode)
                    Return False
                End If
            Next j
        Next i

        ' A parent table needs exactly one row marked ChildID. The first marked row sets found,
        ' and a second marked row fails immediately.
        If (curDoc.flags And DBA_DF.PARENT) <> 0 Then
            'Validate that only one ChildId is selected, and if it is, that it's a string of 127 chars or less
            found = False
            For i = 0 To ugTable.Rows.Count - 1
                If ugTable.Rows(i).Cells("ChildID").Value = True Then
                    If found Then
                        MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_DUPLICATE_CHILD", "Multiple rows marked as being the child identifier"))
                        Return False
                    End If
                    ftValue = ugTable.Rows(i).Cells("Field Type").Value
                    ' Only FT_STRING qualifies here; ASCII and UTF-8 rows are refused even though
                    ' IsStringType groups them with String.
                    If ftValue <> DBA_FT.FT_STRING Then
                        MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_INVALID_CHILDID", "Only string fields of 127 or less can be the child identifer field"))
                        Return False
                    End If
                    If ftValue Is Nothing Or ftValue.Equals(System.DBNull.Value) Then
                        MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_INVALID_CHILDID", "Only string fields of 127 or less can be the child identifer field"))
                        Return False
                    End If
                    found = True
                End If
            Next i
            If Not found Then
                MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_MISSING_CHILDID", "No field has been marked as the child identifier, but table is marked as a parent"))
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the grid from curDoc, one data-source row per entry in curDoc.columns up to
    ''' columnCount. Flag bits become separate checkbox cells.
    ''' </summary>
    Private Sub UpdateGridFromCurDoc()
        Dim i As Integer

        ' The ChildID column is shown only when the table carries the DBA_DF.PARENT flag.
        ugTable.DisplayLayout.Bands(0).Columns("ChildID").Hidden = _
            ((curDoc.flags And DBA_DF.PARENT) = 0)

        ' Clears first so a repeated rebuild does not append.
        UltraDataSource1.Rows.Clear()

        For i = 0 To curDoc.columnCount - 1
            With curDoc.columns(i)
                Dim tRow As Infragistics.Win.UltraWinDataSource.UltraDataRow = UltraDataSource1.Rows.Add()

                tRow.SetCellValue("Name", .name)
                tRow.SetCellValue("Display Name", .displayName)
                tRow.SetCellValue("Field Type", .fieldType)
                ' Non-text fields leave Max Length blank, which InitializeRow treats as a reason
                ' to hide the ChildID cell.
                If IsStringType(.fieldType) Then
                    tRow.SetCellValue("Max Length", .maxLen)
                End If
                tRow.SetCellValue("Indexed", .indexed)
                tRow.SetCellValue("Required", (.flags And DBA_FieldFlags.FF_REQUIRED) > 0)
                tRow.SetCellValue("Hidden", (.flags And DBA_FieldFlags.FF_HIDDEN) > 0)
                tRow.SetCellValue("System", (.flags And DBA_FieldFlags.FF_SYSTEM) > 0)
                tRow.SetCellValue("Use Min Max", (.flags And DBA_FieldFlags.FF_USE_MINMAX) > 0)
                ' Floating-point fields keep their bounds in dmin/dmax and all other types in the
                ' integer min/max, so the Min and Max cells show whichever pair applies.
                If .fieldType = DBA_FT.FT_FLOATING_POINT Then
                    tRow.SetCellValue("Min", .dmin)
                    tRow.SetCellValue("Max", .dmax)
                Else
                    tRow.SetCellValue("Min", .min)
                    tRow.SetCellValue("Max", .max)
                End If
                tRow.SetCellValue("Comment", .comment)
                tRow.SetCellValue("ChildID", (.flags And DBA_FieldFlags.FF_CHILD) <> 0)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Copies grid rows back into curDoc.columns, resizing the array to the row count, and rebuilds
    ''' each column's flags from zero.
    ''' </summary>
    Private Sub UpdateCurDocFromGrid()
        Dim i As Integer
        With curDoc
            .columnCount = ugTable.Rows.Count
            ReDim .columns(ugTable.Rows.Count - 1)

            For i = 0 To ugTable.Rows.Count - 1
                With .columns(i)
                    Dim tRow As Infragistics.Win.UltraWinGrid.UltraGridRow = ugTable.Rows(i)

                    .name = CStr(tRow.Cells("Name").Value)
                    .displayName = CStr(tRow.Cells("Display Name").Value)
                    .fieldType = CInt(tRow.Cells("Field Type").Value)
                    If IsStringType(CInt(tRow.Cells("Field Type").Value)) Then
                        If tRow.Cells("Max Len").Value <> "" Then
                            .maxLen = CInt(tRow.Cells("Max Len").Value)
                            ' A length below 1, or an empty cell, becomes the default of 32.
                            If .maxLen < 1 Then
                                .maxLen = 32
                            End If
                        Else
                            .maxLen = 32
                        End If
                    End If
                    .indexed = CInt(tRow.Cells("Indexed").Value)
                    .comment = CStr(tRow.Cells("Comment").Value)
                    If .fieldType = DBA_FT.FT_FLOATING_POINT Then
                        .dmin = CDbl(tRow.Cells("Min").Value)
                        .dmax = CDbl(tRow.Cells("Max").Value)
                    Else
                        .min = CInt(tRow.Cells("Min").Value)
                        .max = CInt(tRow.Cells("Max").Value)
                    End If

                    ' Each checkbox adds its own bit exactly once after the reset to 0, so the
                    ' additions act as a bitwise OR.
                    .flags = 0
                    If CBool(tRow.Cells("System").Value) Then
                        .flags += DBA_FieldFlags.FF_SYSTEM
                    End If
                    If CBool(tRow.Cells("Hidden").Value) Then
                        .flags += DBA_FieldFlags.FF_HIDDEN
                    End If
                    If CBool(tRow.Cells("Required").Value) Then
                        .flags += DBA_FieldFlags.FF_REQUIRED
                    End If
                    If CBool(tRow.Cells("Use Min Max").Value) Then
                        .flags += DBA_FieldFlags.FF_USE_MINMAX
                    End If

                    If CBool(tRow.Cells("ChildID").Value) Then
                        .flags += DBA_FieldFlags.FF_CHILD
                    End If

                End With
            Next
        End With
    End Sub
#End Region

#Region "NoUI"

#End Region 'NoUI

#Region "Form Events"

    ''' <summary>
    ''' Builds the field-type value list once; the Exists check keeps a repeated layout
    ''' initialization from adding it twice. The Field Type column stores DBA_FT integers and shows
    ''' the localized names.
    ''' </summary>
    Private Sub ugTable_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugTable.InitializeLayout
        If Not (e.Layout.ValueLists.Exists("FTValueList")) Then
            With e.Layout.ValueLists.Add("FTValueList")
                .ValueListItems.Add(DBA_FT.FT_STRING, MessageFactory.GetString("FT_String", "String"))
                .ValueListItems.Add(DBA_FT.FT_DATE, MessageFactory.GetString("FT_Date", "Date"))
                .ValueListItems.Add(DBA_FT.FT_FLOATING_POINT, MessageFactory.GetString("FT_FloatingPoint", "Floating Point"))
                .ValueListItems.Add(DBA_FT.FT_CURRENCY, MessageFactory.GetString("FT_Currency", "Currency"))
                .ValueListItems.Add(DBA_FT.FT_INTEGER, MessageFactory.GetString("FT_Integer", "Integer"))
                .ValueListItems.Add(DBA_FT.FT_BLOB, MessageFactory.GetString("FT_BLOB", "BLOB"))
                .ValueListItems.Add(DBA_FT.FT_ASCII, MessageFactory.GetString("FT_ASCII", "ASCII"))
                .ValueListItems.Add(DBA_FT.FT_UTF8, MessageFactory.GetString("FT_UTF8", "UTF-8"))
                .ValueListItems.Add(DBA_FT.FT_INT32, MessageFactory.GetString("FT_Int32", "Int32"))
                .ValueListItems.Add(DBA_FT.FT_INT16, MessageFactory.GetString("FT_Int16", "Int16"))
                .ValueListItems.Add(DBA_FT.FT_INT8, MessageFactory.GetString("FT_Int8", "Int8"))
                .ValueListItems.Add(DBA_FT.FT_BYTE, MessageFactory.GetString("FT_Byte", "Byte"))
                .ValueListItems.Add(DBA_FT.FT_WORD, MessageFactory.GetString("FT_Word", "Word"))
                .ValueListItems.Add(DBA_FT.FT_DWORD, MessageFactory.GetString("FT_DWord", "DWord"))
                .ValueListItems.Add(DBA_FT.FT_TIME, MessageFactory.GetString("FT_Time", "Time - Not used"))
                .ValueListItems.Add(DBA_FT.FT_UNKNOWN, MessageFactory.GetString("FT_Unknown", "Unknown"))
            End With
        End If
        e.Layout.Bands(0).Columns("Field Type").ValueList = e.Layout.ValueLists("FTValueList")
    End Sub

    Private Function GetSafeDisplayName(ByVal s As String) As String
        If s.IndexOf("&") >= 0 Then
            Return s
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' Prepares the form: it registers with UIFactory, restores the layout, sets the title, then
    ''' decides whether editing is allowed and fills the grid. curDoc and myArchive must already be
    ''' set.
    ''' </summary>
    Private Sub EditTableForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        UIFactory.Instance.AddForm(Me)
        LoadDisplayLayout()
        Text = MessageFactory.GetString("EDIT_TABLE_FORM_TITLE", "Editing table") & " " & curDoc.name & " (" & curDoc.displayName & ")"
        dirty = False
        ' New rows are never created by the grid itself, only through AddField, which sets the
        ' row's defaults.
        ugTable.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        ' A name starting with "_" marks a system table. A zero result from DbCSIsDocumentEmpty
        ' takes the not-empty path. Either case makes the data source read-only and disables every
        ' editing button; SetDocOptions later reads the Save button's state to open its dialog
        ' read-only.
        If curDoc.name(0) = "_" Or myArchive.DbCSIsDocumentEmpty(curDoc.name) = 0 Then
            ' System tables and tables with content cannot be edited
            If curDoc.name(0) = "_" Then
                MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_SYSTEM", "Table is a system table - editing not allowed"))
            Else
                MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_EMPTY", "Table not empty - editing not allowed"))
            End If
            UltraDataSource1.ReadOnly = True
            UltraToolbarsManager1.Tools("AddFieldButton").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("DeleteFieldButton").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("SaveButton").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("SetDisplayNameButton").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("FieldUp").SharedProps.Enabled = False
            UltraToolbarsManager1.Tools("FieldDown").SharedProps.Enabled = False
        Else
            UltraDataSource1.ReadOnly = False
            UltraToolbarsManager1.Tools("SaveButton").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("AddFieldButton").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("DeleteFieldButton").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("SetDisplayNameButton").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("FieldUp").SharedProps.Enabled = True
            UltraToolbarsManager1.Tools("FieldDown").SharedProps.Enabled = True
        End If

        childPrefix = ""
        Dim i As Integer
        ' Scans every column without stopping, so if several were flagged FF_CHILD the last one's
        ' prefix would be kept.
        For i = 0 To curDoc.columnCount - 1
            If (curDoc.columns(i).flags And DBA_FieldFlags.FF_CHILD) <> 0 Then
                childPrefix = curDoc.columns(i).prefix
            End If
        Next

        ' The grid is filled last, after the read-only decision and after dirty was cleared.
        UpdateGridFromCurDoc()
    End Sub

#End Region 'EventHandlers

#Region "UtilityFunctions"
    Private Sub ugTable_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ugTable.AfterRowInsert

    End Sub

    ''' <summary>
    ''' Saves the edits. If ValidateGrid fails, nothing changes. Otherwise every column is rebuilt
    ''' from a fresh colFormatStruct, so a struct member that is not copied from a grid cell below
    ''' comes back at its default value.
    ''' </summary>
    Private Sub UpdateDocument()
        Dim i As Integer
        Dim r As Integer
        If ValidateGrid() = False Then
            Exit Sub
        End If
        With curDoc
            .columnCount = ugTable.Rows.Count
            ReDim .columns(ugTable.Rows.Count - 1)
            For i = 0 To ugTable.Rows.Count - 1
                ' Create a default column
                .columns(i) = New colFormatStruct
                Dim tRow As Infragistics.Win.UltraWinGrid.UltraGridRow = ugTable.Rows(i)
                With .columns(i)
                    .name = CStr(tRow.GetCellValue("Name"))
                    .displayName = CStr(tRow.GetCellValue("Display Name"))
                    .fieldType = CInt(tRow.GetCellValue("Field Type"))
                    If IsStringType(.fieldType) Then
                        ' A text field with an empty Max Length cell is saved with length 32.
                        If tRow.GetCellValue("Max Length") = Nothing Then
                            .maxLen = 32
                        Else
                            .maxLen = CInt(tRow.GetCellValue("Max Length"))
                        End If
                    End If

                    .flags = 0

                    ' An indexed field gets an index length equal to its maxLen, which this method
                    ' sets only for text types.
                    If CBool(tRow.GetCellValue("Indexed")) Then
                        .indexed = 1
                        .indexLen = .maxLen
                    Else
                        .indexed = 0
                        .indexLen = 0
                    End If
                    If CBool(tRow.GetCellValue("Required")) Then
                        .flags += DBA_FieldFlags.FF_REQUIRED
                    End If
                    If CBool(tRow.GetCellValue("Hidden")) Then
                        .flags += DBA_FieldFlags.FF_HIDDEN
                    End If
                    If CBool(tRow.GetCellValue("System")) Then
                        .flags += DBA_FieldFlags.FF_SYSTEM
                    End If
                    If CBool(tRow.GetCellValue("Use Min Max")) Then
                        .flags += DBA_FieldFlags.FF_USE_MINMAX
                    End If
                    ' Only the row with ChildID checked receives the form's childPrefix; every
                    ' other row has its prefix cleared.
                    If CBool(tRow.GetCellValue("ChildID")) Then
                        .flags += DBA_FieldFlags.FF_CHILD
                        .prefix = childPrefix
                    Else
                        .prefix = ""
                    End If

                    ' Bounds are zeroed first and filled only when Use Min Max is checked. A
                    ' conversion error is swallowed and leaves what was already assigned. With Min
                    ' "abc" the CInt fails at once, so min and max both stay 0. With Min 5 and Max
                    ' "x", min stays 5 and max stays 0.
                    .min = 0
                    .max = 0
                    .dmin = 0
                    .dmax = 0
                    If CBool(tRow.GetCellValue("Use Min Max")) Then
                        Try
                            If .fieldType = DBA_FT.FT_FLOATING_POINT Then
                                .dmin = CDbl(tRow.GetCellValue("Min"))
                                .dmax = CDbl(tRow.GetCellValue("Max"))
                            Else
                                .min = CInt(tRow.GetCellValue("Min"))
                                .max = CInt(tRow.GetCellValue("Max"))
                            End If
                        Catch exc As Exception
                        End Try
                    End If

                    .comment = CStr(tRow.GetCellValue("Comment"))
                End With
            Next
        End With
        'Send the new document to the archive
        myArchive.DbCSLockArchive()
        ' The archive is locked only around the update call. A negative result is treated as an
        ' error code and shown to the user.
        r = myArchive.DbCSUpdateDocument(curDoc)
        myArchive.DbCSUnlockArchive()
        If r < 0 Then
            MsgBox(String.Format(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_UPDATING", "Error ({0}) updating server with changes"), r))
            Exit Sub
        Else
            ' dirty is cleared only on success; FormClosing relies on that to keep the form open
            ' after a failed save.
            dirty = False
        End If

    End Sub

    ''' <summary>
    ''' Appends a row with String type, length 32 and all checkboxes off, then puts its Name cell
    ''' into edit mode. The last grid row is taken to be the new one.
    ''' </summary>
    Private Sub AddField()
        'Add a new column
        Dim r As Infragistics.Win.UltraWinDataSource.UltraDataRow = UltraDataSource1.Rows.Add()
        r.SetCellValue("Field Type", DBA_FT.FT_STRING)
        r.SetCellValue("Max Length", 32)
        r.SetCellValue("Required", False)
        r.SetCellValue("Hidden", False)
        r.SetCellValue("System", False)
        r.SetCellValue("Indexed", False)
        r.SetCellValue("Use Min Max", False)
        ugTable.Rows(ugTable.Rows.Count - 1).Cells("Name").Activate()
        ugTable.PerformAction(UltraWinGrid.UltraGridAction.EnterEditMode)

        dirty = True
    End Sub

    ''' <summary>
    ''' Deletes only the first selected row.
    ''' </summary>
    Private Sub DeleteSelectedFields()
        If ugTable.Selected.Rows.Count < 1 Then
            Exit Sub
        End If
        ' The check is against the total row count, so the last remaining field of a table can
        ' never be removed.
        If ugTable.Rows.Count = 1 Then
            MsgBox(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_DELETE_ALL", "You cannot delete all the fields from a table"))
            Exit Sub
        End If
        Dim colName As String = CStr(ugTable.Selected.Rows(0).Cells("Name").Value)
        ' BLOB, ARCH_USER and ARCH_DATE are protected in any letter case.
        If colName.Equals("BLOB", StringComparison.CurrentCultureIgnoreCase) Or colName.Equals("ARCH_USER", StringComparison.CurrentCultureIgnoreCase) Or colName.Equals("ARCH_DATE", StringComparison.CurrentCultureIgnoreCase) Then
            MsgBox(MessageFactory.GetString("EDIT_TABLE_ERR_DELETE_SYSTEM_FIELD", "You cannot delete the system fields" & vbCrLf & "ARCH_DATE" & vbCrLf & "ARCH_USER" & vbCrLf & "BLOB"))
            Exit Sub
        End If
        ' The False argument skips the grid's own delete confirmation.
        ugTable.Selected.Rows(0).Delete(False)
        dirty = True
    End Sub

    ''' <summary>
    ''' Asks for a new table display name. An empty reply, which is also what Cancel returns from
    ''' InputBox, leaves it unchanged. The change lives only in curDoc until the next save.
    ''' </summary>
    Private Sub SetDisplayName()
        Dim prompt As String = MessageFactory.GetString("EDIT_TABLE_FORM_SET_DISP_NAME_PROMPT", "Enter display name")
        Dim title As String = String.Format(MessageFactory.GetString("EDIT_TABLE_FORM_SET_DISP_NAME_TITLE", "Display Name - {0}"), curDoc.displayName)
        Dim res As String = InputBox(prompt, title, curDoc.displayName)
        If res = "" Then
            Exit Sub
        End If
        If curDoc.displayName <> res Then
            dirty = True
        End If
        curDoc.displayName = res
        Text = MessageFactory.GetString("EDIT_TABLE_FORM_TITLE", "Editing table") & " " & curDoc.name & " (" & curDoc.displayName & ")"
    End Sub

    ''' <summary>
    ''' Extracts the parent table's position from a child table's flags, for use as an index into
    ''' myArchive.tables.
    ''' </summary>
    Private Function GetParentPos(ByVal flags As Integer) As Integer
        ' Keeps bits 16-23 of the table flags. Example: flags &H30100 \ 65536 = 3, And &HFF gives 3.
        flags = CInt(flags \ 2 ^ 16)
        GetParentPos = flags And &HFFS
    End Function

    ''' <summary>
    ''' Opens the table options dialog with the current flags and child prefix. On OK it copies both
    ''' back and marks the form dirty. The grid rows are left alone.
    ''' </summary>
    Private Sub SetDocOptions()
        Dim dlg As DocFlagsForm = New DocFlagsForm

        dlg.flags = curDoc.flags
        dlg.childPrefix = Me.childPrefix
        ' The dialog's noPC switch depends on the server version reported by the archive.
        dlg.noPC = myArchive.GetServerVer < 279

        ' A disabled Save button means Shown put the form in read-only mode, so the dialog's flags
        ' are locked as well.
        If Not UltraToolbarsManager1.Tools("SaveButton").SharedProps.Enabled Then
            'Not in an editing mode?
            dlg.readOnlyFlags = True
        End If

        Dim i As Integer, pos As Integer, j As Integer
        ' If any child table in the archive names this table as its parent, the dialog's parent
        ' setting becomes read-only. Masking keeps pos between 0 and 255, so only the tableCount
        ' bound can reject it.
        For i = 0 To myArchive.tableCount - 1
            If (myArchive.tables(i).flags And DBA_DF.CHILD) <> 0 Then
                pos = GetParentPos(myArchive.tables(i).flags)
                If pos > -1 And pos < myArchive.tableCount Then

                    If myArchive.tables(pos).name.Equals(curDoc.name, StringComparison.CurrentCultureIgnoreCase) Then
                        dlg.readOnlyParent = True
                        Exit For
                    End If
                End If
            End If
        Next
        If dlg.ShowDialog = DialogResult.OK Then
            curDoc.flags = dlg.flags
            Me.childPrefix = dlg.childPrefix

            ' With auto-create-child set, the new prefix goes onto the first FF_CHILD column in
            ' curDoc. UpdateDocument later writes childPrefix onto the checked ChildID row anyway.
            If (curDoc.flags And DBA_DF.AUTO_CREATE_CHILD) > 0 Then
                For j = 0 To curDoc.columnCount - 1
                    If (curDoc.columns(j).flags And DBA_FieldFlags.FF_CHILD) > 0 Then
                        curDoc.columns(j).prefix = dlg.childPrefix
                        Exit For
                    End If
                Next
            End If

            dirty = True
            ' The grid keeps its unsaved rows; only the ChildID column follows the parent flag.
            ugTable.DisplayLayout.Bands(0).Columns("ChildID").Hidden = ((curDoc.flags And DBA_DF.PARENT) = 0)
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the advanced columns according to the button's checked state: an unchecked
    ''' button hides them. The form is then removed from and re-added to UIFactory.
    ''' </summary>
    Private Sub ToggleAdvancedView()
        Dim tAdvanced As StateButtonTool = UltraToolbarsManager1.Tools("SetAdvancedButton")
        Dim tState As Boolean
        tState = (Not (tAdvanced.Checked))
        ugTable.DisplayLayout.Bands(0).Columns("Hidden").Hidden = tState
        ugTable.DisplayLayout.Bands(0).Columns("System").Hidden = tState
        ugTable.DisplayLayout.Bands(0).Columns("Use Min Max").Hidden = tState
        ugTable.DisplayLayout.Bands(0).Columns("Min").Hidden = tState
        ugTable.DisplayLayout.Bands(0).Columns("Max").Hidden = tState
        ugTable.DisplayLayout.Bands(0).Columns("Comment").Hidden = tState
        UIFactory.Instance.RemoveForm(Me)
        UIFactory.Instance.AddForm(Me)
    End Sub

    'Commit the edit before any action occurs
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        ' Dispatches on the clicked tool's key; FieldUp and FieldDown both go to MoveField with
        ' the direction as its argument.
        ugTable.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
        Select Case e.Tool.Key
            Case "SaveButton"
                UpdateDocument()
            Case "AddFieldButton"
                AddField()
            Case "DeleteFieldButton"
                DeleteSelectedFields()
            Case "SetDisplayNameButton"
                SetDisplayName()
            Case "DocOptionsButton"
                SetDocOptions()
            Case "SetAdvancedButton"
                ToggleAdvancedView()
            Case "FieldUp"
                MoveField(False)
            Case "FieldDown"
                MoveField(True)
        End Select
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Enter toggles the active cell between editing and a committed row: inside an edit it commits
    ''' the row, otherwise it starts editing.
    ''' </summary>
    Private Sub ugTable_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ugTable.KeyUp
        If e Is Nothing Then
            Exit Sub
        End If
        If ugTable.ActiveCell Is Nothing Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Enter Then
            If ugTable.ActiveCell.IsInEditMode Then
                ugTable.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
            Else
                ugTable.PerformAction(UltraWinGrid.UltraGridAction.EnterEditMode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits any pending edit and saves the layout before asking about unsaved changes, so the
    ''' layout is stored even if closing is then cancelled. Answering No closes without saving.
    ''' </summary>
    Private Sub EditTableForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim r As MsgBoxResult
        ugTable.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
        SaveDisplayLayout()
        If dirty Then
            r = MsgBox(MessageFactory.GetString("ERR_UNSAVED_CHANGES", "You have unsaved changes. Save changes before closing?"), MsgBoxStyle.YesNoCancel)
            If r = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            ElseIf r = MsgBoxResult.Yes Then
                UpdateDocument()
                ' A save that fails its checks or is refused keeps the form open.
                e.Cancel = dirty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any cell edit marks the form dirty. Checking ChildID on one row clears it on every other
    ''' row, so at most one row stays marked while editing.
    ''' </summary>
    Private Sub ugTable_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugTable.CellChange
        Dim i As Integer
        dirty = True
        If e.Cell.Column.Key = "ChildID" Then
            For i = 0 To ugTable.Rows.Count - 1
                If i <> e.Cell.Row.Index Then
                    If ugTable.Rows(i).Cells("ChildID").Value = True Then
                        ugTable.Rows(i).Cells("ChildID").Value = False
                    End If
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Reports OK to the opener only when nothing is left unsaved, which includes a session with no
    ''' edits at all. Closing after answering No to the save prompt reports Cancel.
    ''' </summary>
    Private Sub EditTableForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If dirty Then
            DialogResult = DialogResult.Cancel
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Moves the single selected row one place up or down. It does nothing when the selection isn't
    ''' exactly one row or the row is already at that end. For example, moving index 2 down targets
    ''' index 3.
    ''' </summary>
    Private Sub MoveField(ByVal moveDown As Boolean)
        Dim i As Integer
        If ugTable.Selected.Rows.Count <> 1 Then
            Exit Sub
        End If
        i = ugTable.Selected.Rows(0).Index
        If moveDown And (i = ugTable.Rows.Count - 1) Then
            Exit Sub
        End If
        If Not moveDown And i = 0 Then
            Exit Sub
        End If
        If moveDown Then
            i += 1
        Else
            i -= 1
        End If
        dirty = True
        ' Layout is suspended around the move so the grid repaints once. On a downward move the
        ' view first scrolls to the top row, then to the moved row.
        ugTable.SuspendLayout()
        ugTable.Rows.Move(ugTable.Selected.Rows(0), i)
        If moveDown Then
            ugTable.ActiveRowScrollRegion.ScrollRowIntoView(ugTable.Rows(0))
        End If
        ugTable.ActiveRowScrollRegion.ScrollRowIntoView(ugTable.Rows(i))
        ugTable.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Tab on the last row adds a new field when focus is on the row's last visible column: Comment
    ''' in advanced mode, Required otherwise. With no active cell, a Tab on the last active row adds
    ''' one directly.
    ''' </summary>
    Private Sub ugTable_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ugTable.KeyPress
        If e.KeyChar = vbTab Then
            If ugTable.ActiveCell Is Nothing Then
                If ugTable.ActiveRow Is Nothing Then
                    Exit Sub
                End If
                If ugTable.ActiveRow.Index < (ugTable.Rows.Count - 1) Then
                    Exit Sub
                End If
                AddField()
                Exit Sub
            End If
            If ugTable.ActiveCell.Row.Index < (ugTable.Rows.Count - 1) Then
                Exit Sub
            End If
            Dim tColName As String = ugTable.ActiveCell.Column.Key
            Dim tAdvanced As StateButtonTool = UltraToolbarsManager1.Tools("SetAdvancedButton")
            Dim tState As Boolean
            tState = tAdvanced.Checked

            If (tState And tColName.Equals("Comment", StringComparison.CurrentCultureIgnoreCase)) Or _
               (Not tState And tColName.Equals("Required", StringComparison.CurrentCultureIgnoreCase)) Then
                AddField()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the field type changes to a text type, a blank or "0" Max Length becomes 32. When the
    ''' name changes, an empty Display Name is filled from it with underscores turned into spaces,
    ''' so "FIRST_NAME" gives "FIRST NAME". A display name the user typed is kept.
    ''' </summary>
    Private Sub ugTable_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugTable.AfterCellUpdate
        If e.Cell.Column.Key = "Field Type" Then
            If IsStringType(CInt(e.Cell.Value)) Then
                If e.Cell.Row.Cells("Max Length").Text = "" Or e.Cell.Row.Cells("Max Length").Text = "0" Then
                    e.Cell.Row.Cells("Max Length").Value = 32
                End If
            End If
        ElseIf e.Cell.Column.Key = "Name" Then
            If e.Cell.Row.Cells("Display Name").Text = "" Then
                e.Cell.Row.Cells("Display Name").Value = e.Cell.Value.ToString.Replace("_", " ")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits the row as soon as a dropdown closes, so a chosen field type takes effect without
    ''' leaving the row.
    ''' </summary>
    Private Sub ugTable_AfterCellListCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugTable.AfterCellListCloseUp
        ugTable.PerformAction(UltraWinGrid.UltraGridAction.CommitRow)
    End Sub

    Private Sub ugTable_BeforeEnterEditMode(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ugTable.BeforeEnterEditMode

    End Sub

    ''' <summary>
    ''' Unchecking ChildID is always allowed; checking it is cancelled unless the row's type is
    ''' FT_STRING, matching the check in ValidateGrid.
    ''' </summary>
    Private Sub ugTable_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles ugTable.BeforeCellUpdate
        If e.Cell.Column.Key = "ChildID" Then
            If e.NewValue = False Then
                Exit Sub
            End If
            If e.Cell.Row.Cells("Field Type").Value <> DBA_FT.FT_STRING Then
                e.Cancel = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Hides the ChildID cell unless the row is a String field with a Max Length of at most 127. A
    ''' String of length 64 keeps the cell, a String of length 200 hides it, and an Integer row
    ''' hides it.
    ''' </summary>
    Private Sub ugTable_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ugTable.InitializeRow
        Dim v As Object
        Dim hide As Boolean = e.Row.Cells("Field Type").Value <> DBA_FT.FT_STRING
        v = e.Row.Cells("Max Length").Value
        If v Is Nothing Or v.Equals(System.DBNull.Value) Then
            hide = True
        End If
        If Not hide Then
            hide = (v > 127)
        End If
        e.Row.Cells("ChildID").Hidden = hide
    End Sub
#End Region

End Class
