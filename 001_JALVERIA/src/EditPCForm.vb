' Lets a user manage the child tables of one parent table in a DbArchive. When the form is shown
' it resolves initialTable to a parent table, going up one level if that table is itself a child,
' and validates it. It then fills the parent column list, records the parent's index in the
' archive's table array and lists the children. A child is linked to its parent through its flags:
' a CHILD bit, plus the parent's table index stored in bits 16–23. Toolbar clicks start the
' add-new, add-existing, remove and delete actions, and each action ends by rebuilding the child
' list.
Imports ZALBEREN.Globalization

Public Class EditPCForm
    ''' <summary>
    ''' Callers must set myArchive and initialTable before the form is shown. The Shown handler
    ''' closes the form if either one is missing.
    ''' </summary>
    Public myArchive As DbArchive
    Public initialTable As String

    ''' <summary>
    ''' Index of pTable in myArchive.tables. GetChildren compares each child's stored parent index
    ''' with it, and new children have it written into their flags.
    ''' </summary>
    Dim pTablePos As Integer
    ''' <summary>
    ''' Row format of the parent being edited. It is read again from myArchive.tables after each
    ''' cache reload so that it reflects the refreshed data.
    ''' </summary>
    Dim pTable As rowFormatStruct

    ''' <summary>
    ''' Maps a DBA_FT field-type code to a localized label for the parent column list. Any code not
    ''' listed here falls through to the "UNKNOWN" text.
    ''' </summary>
    Private Function GetTypeName(ByVal iType As Integer) As String
        If iType = DBA_FT.FT_STRING Then Return MessageFactory.GetString("DBTABLE_FT_String", "String")
        If iType = DBA_FT.FT_DATE Then Return MessageFactory.GetString("DBTABLE_FT_Date", "Date")
        If iType = DBA_FT.FT_FLOATING_POINT Then Return MessageFactory.GetString("DBTABLE_FT_Floating_Point", "Floating Point")
        If iType = DBA_FT.FT_CURRENCY Then Return MessageFactory.GetString("DBTABLE_FT_Currency", "Currency")
        If iType = DBA_FT.FT_INTEGER Then Return MessageFactory.GetString("DBTABLE_FT_Integer", "Integer")
        If iType = DBA_FT.FT_BLOB Then Return MessageFactory.GetString("DBTABLE_FT_BLOB", "BLOB")
        If iType = DBA_FT.FT_ASCII Then Return MessageFactory.GetString("DBTABLE_FT_ASCII", "ASCII")
        If iType = DBA_FT.FT_UTF8 Then Return MessageFactory.GetString("DBTABLE_FT_UTF-8", "UTF-8")

        If iType = DBA_FT.FT_INT32 Then Return MessageFactory.GetString("DBTABLE_FT_Int32", "Int32")
        If iType = DBA_FT.FT_INT16 Then Return MessageFactory.GetString("DBTABLE_FT_Int16", "Int16")
        If iType = DBA_FT.FT_INT8 Then Return MessageFactory.GetString("DBTABLE_FT_Int8", "Int8")
        If iType = DBA_FT.FT_BYTE Then Return MessageFactory.GetString("DBTABLE_FT_Byte", "Byte")
        If iType = DBA_FT.FT_WORD Then Return MessageFactory.GetString("DBTABLE_FT_Word", "Word")
        If iType = DBA_FT.FT_DWORD Then Return MessageFactory.GetString("DBTABLE_FT_DWord", "DWord")
        If iType = DBA_FT.FT_TIME Then Return MessageFactory.GetString("DBTABLE_FT_Time", "Time - not used")

        Return MessageFactory.GetString("DBTABLE_FT_Unknown", "UNKNOWN")
    End Function

    ''' <summary>
    ''' Integer division by 65536 shifts the value right by 16 bits, and the mask keeps 8 bits, so
    ''' the parent index is held in bits 16–23. Example: flags = 3*65536 + 65 = 196673, then 196673
    ''' \ 65536 = 3, and 3 And 255 = 3.
    ''' </summary>
    Private Function GetParentPos(ByVal flags As Integer) As Integer
        flags = flags \ 65536
        Return flags And 255
    End Function

    ''' <summary>
    ''' A table is listed as a child when its CHILD flag is set and its stored parent index equals
    ''' pTablePos. Matches counts the child columns whose name also occurs in the parent, compared
    ''' case-insensitively. The inner Exit For makes sure each child column is counted at most once.
    ''' Example: a child with Id, Name and Qty against a parent with ID and Name gives 2.
    ''' </summary>
    Private Sub GetChildren()
        lvChildren.BeginUpdate()
        lvChildren.Items.Clear()
        Dim i As Integer
        For i = 0 To myArchive.tableCount - 1
            If (myArchive.tables(i).flags And DBA_DF.CHILD) Then
                If GetParentPos(myArchive.tables(i).flags) = pTablePos Then
                    Dim matchCount As Integer = 0
                    Dim cTable As rowFormatStruct = myArchive.tables(i)
                    Dim j, k As Integer
                    For j = 0 To cTable.columnCount - 1
                        For k = 0 To pTable.columnCount - 1
                            If pTable.columns(k).name.Equals(cTable.columns(j).name, StringComparison.CurrentCultureIgnoreCase) Then
                                matchCount += 1
                                Exit For
                            End If
                        Next
                    Next
                    ' The table name is used as both the key and the value. RemoveChild and
                    ' DeleteChild read the selected item's Value back as the table name they look
                    ' up.
                    Dim newItem As Infragistics.Win.UltraWinListView.UltraListViewItem = lvChildren.Items.Add(cTable.name, cTable.name)
                    newItem.SubItems("Matches").Value = matchCount
                End If
            End If
        Next
        lvChildren.EndUpdate()
    End Sub

    Private Sub EditPCForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ZALBEREN.Globalization.UIFactory.Instance.AddForm(Me)
        If myArchive Is Nothing Or String.IsNullOrEmpty(initialTable) Then
            Me.Close()
            Return
        End If

        pTable = myArchive.FindTable(initialTable)

        If pTable Is Nothing Then
            Me.Close()
            Return
        End If

        ' If the requested table is a child, the form switches to its parent using the index in
        ' bits 16–23. An index of 0, or one at or beyond tableCount, is rejected. Example: a
        ' parent index of 5 with tableCount 4 is rejected.
        If pTable.flags And DBA_DF.CHILD Then
            pTablePos = (pTable.flags \ 65536) And 255
            If pTablePos < 1 Or pTablePos >= myArchive.tableCount Then
                MsgBox(MessageFactory.GetString("DBTABLE_INVALID_C_PARENT", "Table has an invalid parent") & Environment.NewLine & initialTable)
                Me.Close()
                Return
            End If
            pTable = myArchive.tables(pTablePos)
        End If


        ' Names that start with an underscore are treated as system tables, as DeleteChild also
        ' does. Neither those tables nor tables without the PARENT flag can be edited here.
        If pTable.name.StartsWith("_") Or (pTable.flags And DBA_DF.PARENT) = 0 Then
            MsgBox(MessageFactory.GetString("DBTABLE_INVALID_PARENT", "Table is an invalid parent") & Environment.NewLine & pTable.name)
            Me.Close()
            Return
        End If

        Me.Text = String.Format(MessageFactory.GetString("DBTABLE_EDITPC_CAPTION", "Edit Parent/Child for Parent {0}"), pTable.name)
        gbParent.Text = String.Format(MessageFactory.GetString("DBTABLE_PBOX_CAPTION", "Parent ({0})"), pTable.name)

        lvParent.BeginUpdate()
        lvParent.Items.Clear()
        Dim i As Integer
        For i = 0 To pTable.columnCount - 1
            Dim newItem As Infragistics.Win.UltraWinListView.UltraListViewItem = lvParent.Items.Add(pTable.columns(i).name, pTable.columns(i).name)
            newItem.SubItems("DisplayName").Value = pTable.columns(i).displayName
            newItem.SubItems("Type").Value = GetTypeName(pTable.columns(i).fieldType)
        Next
        lvParent.EndUpdate()

        ' FindParentPos must run before GetChildren. pTablePos is only set by the child branch
        ' above, so a table opened directly as a parent has no position until it is looked up by
        ' name.
        FindParentPos()
        GetChildren()
    End Sub

    ''' <summary>
    ''' Recomputes pTablePos by an exact, case-sensitive name match against the current table array.
    ''' If nothing matches it stays -1, and GetChildren then lists nothing, because GetParentPos
    ''' never returns a negative value.
    ''' </summary>
    Private Sub FindParentPos()
        pTablePos = -1
        Dim i As Integer
        For i = 0 To myArchive.tableCount - 1
            If pTable.name.Equals(myArchive.tables(i).name) Then
                pTablePos = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Detaches the selected child without deleting the table, and requires exactly one selected
    ''' item. A negative result from DbCSIsDocumentEmpty is an error. A result of 0 means the
    ''' document holds data, so the user is asked to confirm and the data is emptied first. Any
    ''' other result proceeds directly.
    ''' </summary>
    Private Sub RemoveChild()
        If lvChildren.SelectedItems.Count <> 1 Then Return
        Dim selectedTable As String = lvChildren.SelectedItems(0).Value
        Dim Result As Integer

        Dim cTable As rowFormatStruct = myArchive.FindTable(selectedTable)
        If cTable Is Nothing Then Return

        Result = myArchive.DbCSIsDocumentEmpty(selectedTable)
        If Result < 0 Then
            MsgBox(MessageFactory.GetString("DBTABLE_ERR_UNSURE_EMPTY", "Unable to determine if document is empty"))
            Return
        End If
        ' Every exit path after this lock calls DbCSUnlockArchive, and any new early return must
        ' do the same.
        myArchive.DbCSLockArchive()
        If Result = 0 Then
            If MsgBox(MessageFactory.GetString("DBTABLE_ERR_NOT_EMPTY", "Document is not empty, do you still wish to continue?"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                myArchive.DbCSUnlockArchive()
                Return
            End If

            If myArchive.DbCSEmptyDocument(selectedTable) < 0 Then
                MsgBox(MessageFactory.GetString("DBTABLE_ERR_CANNOT_EMPTY", "Error emptying document"))
                myArchive.DbCSUnlockArchive()
                Return
            End If
        End If

        ' Subtracting the bit is valid only because the selected table is known to have CHILD set,
        ' since GetChildren lists only such tables. The parent index in bits 16–23 is left as it
        ' was.
        cTable.flags -= DBA_DF.CHILD

        Dim i As Integer
        ' Only the first column flagged FF_CHILD has its flag cleared and its prefix reset.
        For i = 0 To cTable.columnCount - 1
            If cTable.columns(i).flags And DBA_FieldFlags.FF_CHILD Then
                cTable.columns(i).flags -= DBA_FieldFlags.FF_CHILD
                cTable.columns(i).prefix = ""
                Exit For
            End If
        Next

        ' A failed update is reported, but the lock is still released and the list is rebuilt.
        Result = myArchive.DbCSUpdateDocument(cTable)
        If Result < 0 Then
            MsgBox(String.Format(MessageFactory.GetString("EDIT_TABLE_FORM_ERR_UPDATING", "Error ({0}) updating server with changes"), Result))
        End If
        myArchive.DbCSUnlockArchive()
        GetChildren()
    End Sub

    ''' <summary>
    ''' Deletes the selected child table and refuses any name that starts with an underscore. The
    ''' confirmation depends on the emptiness check: if the document has data, the user is asked to
    ''' continue and the data is emptied before deletion; if it is empty, the user is asked to
    ''' confirm the delete.
    ''' </summary>
    Private Sub DeleteChild()
        If lvChildren.SelectedItems.Count <> 1 Then Return
        Dim selectedTable As String = lvChildren.SelectedItems(0).Value
        Dim Result As Integer
        If selectedTable = "" Then Return
        If selectedTable(0) = "_" Then
            MsgBox(MessageFactory.GetString("DBTABLE_ERR_CANNOT_DELETE_SYSTEM", "You are not allowed to delete the system tables"))
            Return
        End If

        Dim cTable As rowFormatStruct = myArchive.FindTable(selectedTable)
        If cTable Is Nothing Then Return

        Result = myArchive.DbCSIsDocumentEmpty(selectedTable)
        If Result < 0 Then
            MsgBox(MessageFactory.GetString("DBTABLE_ERR_UNSURE_EMPTY", "Unable to determine if document is empty"))
            Return
        End If
        myArchive.DbCSLockArchive()
        If Result = 0 Then
            If MsgBox(MessageFactory.GetString("DBTABLE_ERR_NOT_EMPTY", "Document is not empty, do you still wish to continue?"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                myArchive.DbCSUnlockArchive()
                Return
            End If

            If myArchive.DbCSEmptyDocument(selectedTable) < 0 Then
                MsgBox(MessageFactory.GetString("DBTABLE_ERR_CANNOT_EMPTY", "Error emptying document"))
                myArchive.DbCSUnlockArchive()
                Return
            End If
        Else
            If MsgBox(String.Format(MessageFactory.GetString("DBTABLE_DELETE_CONFIRM", "Are you sure you wish to delete table {0}"), selectedTable), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                myArchive.DbCSUnlockArchive()
                Return
            End If
        End If

        ' A result of -2 means permission was denied, and any other negative result is shown with
        ' its code. After the cache reload, the parent's position is looked up again by name
        ' instead of being reused.
        Result = myArchive.DbCSDeleteDocument(selectedTable)
        myArchive.DbCSUnlockArchive()
        If Result = -2 Then
            MsgBox(MessageFactory.GetString("DBTABLE_ERR_DELETE_PERMISSION", "Cannot delete table as permission denied"))
        ElseIf Result < 0 Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_DELETE", "Error {0} deleting table"), Result))
        End If
        myArchive.GetDocumentCache()
        FindParentPos()
        GetChildren()
    End Sub

    ''' <summary>
    ''' The prefix comes from the parent's first FF_CHILD column. A candidate table must not start
    ''' with an underscore, must start with that prefix (case-insensitive, so an empty prefix
    ''' matches every name) and must have none of the bits in mask 896 set.
    ''' </summary>
    Private Sub AddExistingChild()
        Dim selectTableF As SelectTableForm = New SelectTableForm

        Dim cHDR As rowFormatStruct
        Dim i As Integer
        Dim prefix As String = ""

        For i = 0 To pTable.columnCount - 1
            If pTable.columns(i).flags And DBA_FieldFlags.FF_CHILD Then
                prefix = pTable.columns(i).prefix
                Exit For
            End If
        Next

        Dim j As Integer
        For j = 0 To myArchive.tableCount - 1
            If myArchive.tables(j).name.StartsWith("_") Then Continue For

            If Not myArchive.tables(j).name.StartsWith(prefix, StringComparison.CurrentCultureIgnoreCase) Then
                Continue For
            End If
            If (myArchive.tables(j).flags And 896) > 0 Then Continue For
            selectTableF.allowedTables.Add(myArchive.tables(j).name)
        Next

        If selectTableF.allowedTables.Count < 1 Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_NO_MATCHING_CHILDREN", "No existing tables could be found that are valid for being children with prefix ""{0}"""), prefix))
            Exit Sub
        End If

        If selectTableF.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        cHDR = myArchive.FindTable(selectTableF.selectedTable)
        If cHDR Is Nothing Then Exit Sub

        ' The child's flags are rebuilt from the parent's low 16 bits, with PARENT replaced by
        ' CHILD, AUTO_CREATE_CHILD cleared, and then the parent index added at bit 16. Subtracting
        ' PARENT is valid because the Shown handler verified that the parent has it set. Example:
        ' pTablePos = 2 adds 131072.
        cHDR.flags = (pTable.flags And 65535) - DBA_DF.PARENT + DBA_DF.CHILD

        If cHDR.flags And DBA_DF.AUTO_CREATE_CHILD Then
            cHDR.flags = cHDR.flags - DBA_DF.AUTO_CREATE_CHILD
        End If

        cHDR.flags = cHDR.flags + (pTablePos * 65536)

        myArchive.DbCSLockArchive()
        myArchive.DbCSUpdateDocument(cHDR)
        myArchive.DbCSUnlockArchive()

        myArchive.GetDocumentCache()

        ' pTable is read again from the refreshed cache at its stored index. pTablePos itself is
        ' not recomputed here.
        pTable = myArchive.tables(pTablePos)
        GetChildren()
    End Sub

    ''' <summary>
    ''' Dispatches on tool key strings, which must match the keys set on the toolbar tools.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        If e.Tool.Key = "AddNewChildButton" Then
            AddNewChild()
        ElseIf e.Tool.Key = "AddExistingButton" Then
            AddExistingChild()
        ElseIf e.Tool.Key = "RemoveChildButton" Then
            RemoveChild()
        ElseIf e.Tool.Key = "DeleteChildButton" Then
            DeleteChild()
        End If
    End Sub

    ''' <summary>
    ''' Asks for a name, adds the parent's child prefix, and validates it with IsValidID and a
    ''' case-insensitive duplicate check. It then creates the document and turns it into a child of
    ''' the parent.
    ''' </summary>
    Private Sub AddNewChild()
        Dim prefix As String = ""
        Dim i As Integer
        For i = 0 To pTable.columnCount - 1
            If pTable.columns(i).flags And DBA_FieldFlags.FF_CHILD Then
                prefix = pTable.columns(i).prefix
                Exit For
            End If
        Next

        Dim msg As String = MessageFactory.GetString("DBTABLE_ENTER_NEW_TABLE_NAME", "Enter name for new table")
        msg = msg & Environment.NewLine & String.Format(MessageFactory.GetString("DBTABLE_PREFIX_WILL_BE", "Will be prefixed with ""{0}"""), prefix)

        Dim tableParent As String = pTable.name
        Dim newChild As String = InputBox(msg, String.Format(MessageFactory.GetString("DBTABLE_CREATE_CHILD_OF", "Create child of - {0}"), tableParent))

        ' An empty answer ends the action, and InputBox also returns an empty string when the user
        ' cancels.
        If newChild = "" Then Exit Sub
        newChild = prefix & newChild

        If DbArchive.IsValidID(newChild) = False Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_INVALID_NAME", "That is not a valid table name{0}Valid names must begin with letter A-Z or a-z{0}Subsequent characters should be letters A-Z or a-z or digits 0-9 or an underscore _"), vbCrLf))
            Exit Sub
        End If

        For i = 0 To myArchive.tableCount - 1
            If UCase(myArchive.tables(i).name) = UCase(newChild) Then
                MsgBox(MessageFactory.GetString("DBTABLE_ERR_NAME_EXISTS", "That name is already in use"))
                Exit Sub
            End If
        Next
        myArchive.DbCSLockArchive()
        ' The create call's result is not read. The name lookup after the cache reload is what
        ' reports a table that cannot be found.
        myArchive.DbCSCreateDocument(newChild)
        myArchive.DbCSUnlockArchive()

        myArchive.GetDocumentCache()

        ' from here down do child parent part
        Dim parentDoc As rowFormatStruct = Nothing
        Dim childDoc As rowFormatStruct = Nothing
        Dim j As Integer

        pTable = myArchive.tables(pTablePos)

        ' After the reload, the parent is found again by case-sensitive name and pTablePos is
        ' updated, so the index written into the child's flags matches the refreshed array.
        For j = 0 To myArchive.tableCount - 1
            If myArchive.tables(j).name = tableParent Then
                parentDoc = myArchive.tables(j)
                pTablePos = j
            End If
            If myArchive.tables(j).name = newChild Then
                childDoc = myArchive.tables(j)
            End If
        Next

        If parentDoc Is Nothing Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_CANNOT_FIND_SOURCE", "Cannot find source table {0}"), tableParent))
            Exit Sub
        End If

        If childDoc Is Nothing Then
            MsgBox(String.Format(MessageFactory.GetString("DBTABLE_ERR_CANNOT_FIND_DEST", "Cannot find new table {0}"), newChild))
            Exit Sub
        End If

        childDoc.flags = (parentDoc.flags And 65535) - DBA_DF.PARENT + DBA_DF.CHILD

        If childDoc.flags And DBA_DF.AUTO_CREATE_CHILD Then
            childDoc.flags = childDoc.flags - DBA_DF.AUTO_CREATE_CHILD
        End If

        childDoc.flags = childDoc.flags + (pTablePos * 65536)

        ' The child receives the parent's columns except those flagged FF_CHILD. The array is
        ' sized one smaller than the parent's, so the parent is expected to have exactly one
        ' FF_CHILD column.
        childDoc.columnCount = parentDoc.columnCount - 1
        ReDim childDoc.columns(childDoc.columnCount - 1)
        Dim childIndex As Integer = 0

        For j = 0 To parentDoc.columnCount - 1
            ' Flags And FF_CHILD gives either 0 or the flag value, so <= 0 selects the columns
            ' without the flag.
            If (parentDoc.columns(j).flags And DBA_FieldFlags.FF_CHILD) <= 0 Then
                childDoc.columns(childIndex) = parentDoc.columns(j).Copy()
                childIndex = childIndex + 1
            End If
        Next
        myArchive.DbCSLockArchive()
        myArchive.DbCSUpdateDocument(childDoc)
        myArchive.DbCSUnlockArchive()
        myArchive.GetDocumentCache()

        ' The parent and the child list are refreshed from the reloaded cache so that the new
        ' child appears.
        pTable = myArchive.tables(pTablePos)
        GetChildren()
    End Sub
End Class
