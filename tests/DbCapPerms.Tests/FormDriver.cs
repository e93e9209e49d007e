using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Infragistics.Win.UltraWinToolbars;
using Xunit;

// What the tests of DbCapPerms and DbCapProfiles share: reaching a form's members, clicking its tools through
// the toolbar stand-in and answering the boxes it opens. (Also built by DbCapProfiles.Tests.)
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

    internal static Timer Answer(DialogResult r)
    {
        lastMessage = null;
        return WhenShown(x => x.GetType().Name == "MessageBoxForm", x => { lastMessage = (string)Field(x, "msgbox_text"); x.DialogResult = r; });
    }
}
