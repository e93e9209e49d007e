using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DbCapCommon;
using DbLoginInterface;
using Infragistics.Win.UltraWinToolbars;
using JALVERIA;
using Xunit;

// What the tests of DbCapPerms and DbCapProfiles share: reaching a form's members, clicking its tools through
// the toolbar stand-in, answering the boxes it opens, and the steps of OnFormShown and the host that both programs
// take. (Also built by DbCapProfiles.Tests, where DbLExtension is DbCapProfiles' own.)
static class FormDriver
{
    internal const BindingFlags All = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
    internal static string lastMessage;

    internal static object Field(object o, string name) { return o.GetType().GetField(name, All).GetValue(o); }
    internal static void SetField(object o, string name, object v) { o.GetType().GetField(name, All).SetValue(o, v); }
    internal static object Call(object o, string name, params object[] args)
    {
        var t = o as Type ?? o.GetType();
        return t.GetMethods(All).First(m => m.Name == name && m.GetParameters().Length == args.Length).Invoke(o is Type ? null : o, args);
    }

    internal static ToolsCollection Tools(Form f) { return ((UltraToolbarsManager)Field(f, "ultraToolbarsManager1")).Tools; }

    // Clicks the last button or menu item the toolbar stand-in shows for the tool key.
    internal static void Click(Form f, string key)
    {
        var item = ((List<ToolStripItem>)Field(Tools(f)[key].SharedProps, "Items")).Last();
        Assert.True(item.Enabled, key);
        var menu = item.Owner as ContextMenuStrip;
        if (menu != null) menu.Close();
        item.PerformClick();
    }

    // Acts on the next window shown that matches (a modal dialog or message box), from a timer of this thread.
    internal static Timer WhenShown(Func<Form, bool> match, Action<Form> act)
    {
        var t = new Timer { Interval = 50 };
        t.Tick += (s, e) =>
        {
            var m = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x.Visible && match(x));
            if (m == null) return;
            t.Dispose();
            act(m);
        };
        t.Start();
        return t;
    }

    // Shows the main form and takes OnFormShown's steps up to the licence check: DbLogin session, DbCapture server from
    // the settings, connection and environment. Returns the session.
    internal static object ShowConnected(Form f)
    {
        var timer = (Timer)Field(f, "timer1");
        timer.Interval = int.MaxValue; // OnFormShown itself ends at the stand-in's licence refusal
        f.Show();
        Application.DoEvents();
        timer.Enabled = false;
        string err = "";
        Assert.True(DbLoginCmdClient.Connect("localhost", "32000", 66048, 33024, ref err), err);
        Assert.True(DbLoginCmdClient.GrantSession("administrator", "administrator", "", ref err), err);
        SetField(f, "m_dbliloggedon", true);
        int port = 0;
        string host = DbLoginIf.FindServer("Live", "DbCapture", "caputil", ref port);
        Assert.Equal(Environment.GetEnvironmentVariable("DBCAP_PORT") ?? "31450", port.ToString());
        var a = new object[] { host, port.ToString(), "", null, null, null, 0, "" };
        Assert.True((bool)Call(typeof(DbLExtension), "GetServerConnection", a), (string)a[7]);
        Assert.True((int)a[6] >= 107);
        SetField(f, "m_servername", host);
        SetField(f, "m_serverport", port.ToString());
        Call(f, "UpdateStatusBar");
        SetField(f, "m_wcfconnection", a[3]);
        SetField(f, "m_session", a[4]);
        SetField(f, "m_filetransfer", a[5]);
        SetField(f, "m_serverversion", a[6]);
        var user = (string)Call(typeof(DbLExtension).Assembly.GetType("DbLoginInterface.DbLoginFcnWrap"), "GetUserName");
        Assert.True(ClientIf.TrySetEnvironment(a[4], user, ref err), err);
        return a[4];
    }

    class Host : DbLIF
    {
        public string Key;
        public Bitmap Image;
        public override ButtonTool AddButton(string key, string caption, string toolTip, Bitmap image) { Key = key; Image = image; return new ButtonTool(key); }
        public override string FindServer(string envName, string appName, string tags, ref int serverPort) { return DbLoginIf.FindServer("Live", appName, tags, ref serverPort); }
        public override string GetServerListXML() { return ""; }
        public override int GetIFVer() { return 1; }
    }

    // As the host does: a DbLogin session, InitIF, which adds the plug-in's button with its image, then the button's
    // click. Returns the text of the box that ends the program (answered OK).
    internal static string ClickPlugIn(string key)
    {
        string err = "";
        Assert.True(DbLoginCmdClient.Connect("localhost", "32000", 66048, 33024, ref err), err);
        Assert.True(DbLoginCmdClient.GrantSession("administrator", "administrator", "", ref err), err);
        var host = new Host();
        DbLExtension.InitIF(DbLoginCmdClient.GetSID(ref err), null, host);
        Assert.Equal(key, host.Key);
        Assert.NotNull(host.Image);
        Answer(DialogResult.OK);
        DbLExtension.ButtonClick(key);
        return lastMessage;
    }

    internal static Timer Answer(DialogResult r)
    {
        lastMessage = null;
        return WhenShown(x => x.GetType().Name == "MessageBoxForm", x => { lastMessage = (string)Field(x, "msgbox_text"); x.DialogResult = r; });
    }
}
