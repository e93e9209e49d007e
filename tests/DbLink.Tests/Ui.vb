Imports System.Reflection

' Drives a plug-in as a user does: the host's button, the form's tools, the boxes they open. (Also built by
' DbEmailEditor.Tests.)
Public Module Ui
    Private hostForm As DbLogin.HostForm

    ' The host stand-in, loading DbLogView.dll and the part's assembly as ./run.sh host does.
    Public Function Host(part As Type) As DbLogin.HostForm
        If hostForm Is Nothing Then
            hostForm = New DbLogin.HostForm({GetType(DbArchive).Assembly.Location, part.Assembly.Location})
            hostForm.Show()
        End If
        Return hostForm
    End Function

    ' What the part's DbLExtension holds (the host gave it in InitIF).
    Public Function Ext(part As Type, field As String) As Object
        Return part.Assembly.GetType("JALVERIA.DbLExtension").GetField(field).GetValue(Nothing)
    End Function

    Public Function Item(owner As Control, key As String) As ToolStripItem
        Return Items(owner).First(Function(i) i.Name = key)
    End Function

    Public Sub Click(owner As Control, key As String)
        Item(owner, key).PerformClick()
    End Sub

    Private Function Items(c As Control) As IEnumerable(Of ToolStripItem)
        Dim own = If(TypeOf c Is ToolStrip, Flatten(CType(c, ToolStrip).Items), {})
        Return own.Concat(c.Controls.Cast(Of Control).SelectMany(AddressOf Items))
    End Function

    Private Function Flatten(items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return items.Cast(Of ToolStripItem).SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Flatten(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    Public Function Ctl(Of T As Control)(owner As Control, name As String) As T
        Return CType(owner.Controls.Find(name, True).Single(), T)
    End Function

    ' Shows a form the way the host's ShowDialog does, without blocking: it runs its Shown handler.
    Public Sub Open(f As Form)
        f.Show()
        Pump()
    End Sub

    Public Sub Pump()
        For i = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ' Runs open, which shows modal boxes one after another, and acts on each box from inside its modal loop;
    ' each act closes its box.
    Public Sub Modal(open As Action, ParamArray acts As Action(Of Form)())
        Dim before = Application.OpenForms.Cast(Of Form).ToList()
        Dim box As Form = Nothing, seen = 0, done = 0, failure As Exception = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso Not before.Contains(x))
                               If box Is Nothing Then Return
                               seen += 1
                               If seen < 2 Then Return
                               seen = 0
                               before.Add(box)
                               done += 1
                               If done = acts.Length Then t.Stop()
                               Try
                                   acts(done - 1)(box)
                               Catch ex As Exception
                                   failure = ex
                                   t.Stop()
                                   box.Close()
                               End Try
                           End Sub
        t.Start()
        open()
        t.Dispose()
        If failure IsNot Nothing Then Throw New Exception("In " & box.Text & ": " & failure.Message, failure)
        Assert.True(done = acts.Length, "no box opened")
    End Sub

    ' Presses the button of a message box.
    Public Sub Answer(box As Form, button As String)
        box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Sub

    ' A key as the form receives it (the toolbars' shortcuts).
    Public Sub Press(f As Form, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(key)})
    End Sub

    Public Sub DoubleClick(lv As ListView, row As Integer)
        Dim b = lv.Items(row).Bounds
        GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lv, {New MouseEventArgs(MouseButtons.Left, 2, b.X + 3, b.Y + 3, 0)})
    End Sub
End Module
