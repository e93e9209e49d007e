Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars

' What the tests of the VB plug-ins share: a host interface as DbLogin gives it, the admin session of the
' settings file, the tools of a form and the answers to the modal boxes a job opens.
Public Class TestHost
    Inherits DbLIF

    Public Overrides Function AddButton(key As String, caption As String, toolTip As String, image As Bitmap) As ButtonTool
        Return New ButtonTool(key)
    End Function

    Public Overrides Function FindServer(envName As String, appName As String, tags As String, ByRef serverPort As Integer) As String
        Return DbLoginLib.SettingsFile.FindServer(envName, appName, tags, serverPort)
    End Function

    Public Overrides Function GetServerListXML() As String
        Return DbLoginLib.SettingsFile.ServerListXML("Live", "DbArchive")
    End Function

    Public Overrides Function GetIFVer() As Integer
        Return 2
    End Function
End Class

Public Module Ui

    Public ReadOnly Host As New TestHost

    Public Function AdminUser() As XElement
        Return XDocument.Load(Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS")).Root.Elements("USER").First(Function(u) u.@ACCESSLEVEL = "0")
    End Function

    Public Function Unique(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ' A static of the plug-in's JALVERIA.DbLExtension, called through reflection as the host calls it (the
    ' plug-in and DbLogView each hold a class of that name).
    Public Function Extension(part As Assembly, method As String, ParamArray args() As Object) As Object
        Return part.GetType("JALVERIA.DbLExtension", True).GetMethod(method).Invoke(Nothing, args)
    End Function

    ' What the host does with each plug-in it loads: SetDefaultEnv, then InitIF with the session's SID. DbLogView
    ' is joined too, as the host joins it: its ArchiveServerDetailsForm asks its own DbLExtension for servers.
    Public Sub Join(part As Assembly)
        For Each a In {GetType(DbArchive).Assembly, part}
            Extension(a, "SetDefaultEnv", "Live")
            Extension(a, "InitIF", AdminUser().@SID, Nothing, Host)
        Next
    End Sub

    Public Function Archive() As DbArchive
        Dim a As New DbArchive
        a.DbCSConnect("localhost", CInt(Environment.GetEnvironmentVariable("DBARCHIVE_PORT")))
        Assert.NotEqual(0, a.DbCSSIDLogon(AdminUser().@SID))
        Assert.Equal(0, a.GetDocumentCache())
        Return a
    End Function

    Public Sub Pump(done As Func(Of Boolean))
        Dim limit = Date.Now.AddSeconds(20)
        Do
            Application.DoEvents()
            If done() Then Return
            Threading.Thread.Sleep(10)
        Loop While Date.Now < limit
        Throw New TimeoutException()
    End Sub

    ' Shows a form as the plug-in's ButtonClick does, but without ShowDialog, and waits for its Shown work.
    Public Function Open(Of T As Form)(f As T, ready As Func(Of T, Boolean)) As T
        f.Show()
        Pump(Function() ready(f))
        Return f
    End Function

    Public Function All(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    Public Function Find(Of T As Control)(root As Control, Optional name As String = Nothing) As T
        Return All(root).OfType(Of T).First(Function(c) name Is Nothing OrElse c.Name = name)
    End Function

    Private Function Items(c As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return c.Cast(Of ToolStripItem).SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(DirectCast(i, ToolStripDropDownItem).DropDownItems), Enumerable.Empty(Of ToolStripItem))))
    End Function

    ' The button or menu item the toolbar stand-in shows for a tool key.
    Public Function Tool(f As Control, key As String) As ToolStripItem
        Return All(f).OfType(Of ToolStrip).SelectMany(Function(s) Items(s.Items)).First(Function(i) i.Name = key)
    End Function

    Public Sub Click(f As Control, key As String)
        Tool(f, key).PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub Shortcut(f As Form, keys As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(keys)})
        Application.DoEvents()
    End Sub

    Public Function Member(o As Object, name As String) As Object
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim p = o.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, flags).GetValue(o))
    End Function

    Public Sub Press(c As Control, ch As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(ch)})
    End Sub

    ' ---- answers to modal boxes ----

    ' The text of a message box.
    Public Function Message(box As Form) As String
        Dim f = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(f Is Nothing, box.Text, CStr(f.GetValue(box)))
    End Function

    Public Sub ClickButton(box As Form, text As String)
        All(box).OfType(Of System.Windows.Forms.Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Public Function Button(text As String, Optional seen As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(box)
                   If seen IsNot Nothing Then seen.Add(Message(box))
                   ClickButton(box, text)
               End Sub
    End Function

    ' Types an answer into an InputBox and presses OK.
    Public Function Typed(answer As String) As Action(Of Form)
        Return Sub(box)
                   Find(Of TextBox)(box).Text = answer
                   ClickButton(box, "OK")
               End Sub
    End Function

    ' Picks a file in an Open/Save file dialog and presses its Open/Save button.
    Public Function Picked(dialog As FileDialog, path As String) As Action(Of Form)
        Return Sub(box)
                   Dim field = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                   DirectCast(field("fileNameComboBox"), ComboBox).Text = path
                   DirectCast(field("openSaveButton"), System.Windows.Forms.Button).PerformClick()
               End Sub
    End Function

    ' Each modal form that opens while a job runs gets the next answer; a box nobody expected is closed and
    ' reported by Check.
    Public Class Boxes
        Implements IDisposable
        Private ReadOnly answers As Queue(Of Action(Of Form))
        Private ReadOnly handled As New HashSet(Of Form)
        Private ReadOnly unexpected As New List(Of String)
        Private WithEvents timer As New Timer With {.Interval = 50}

        Public Sub New(ParamArray answers() As Action(Of Form))
            Me.answers = New Queue(Of Action(Of Form))(answers)
            timer.Start()
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs) Handles timer.Tick
            Dim box = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f))
            If box Is Nothing Then Return
            handled.Add(box)
            If answers.Count = 0 Then
                unexpected.Add(box.Text & " " & Message(box))
                box.Close()
            Else
                answers.Dequeue()(box)
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
            Assert.Empty(unexpected)
            Assert.Empty(answers)
        End Sub
    End Class

    ' Closes a form as its Exit does; the answers go to the boxes its closing opens.
    Public Sub Close(f As Form, ParamArray answers() As Action(Of Form))
        Using New Boxes(answers)
            f.Close()
            Application.DoEvents()
        End Using
    End Sub
End Module
