// Stand-in for the DbLogin host program: a window with a toolbar that logs on and loads the plug-ins named on its command line.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using DbLoginInterface;
using DbLoginLib;
using Infragistics.Win.UltraWinToolbars;

namespace DbLogin
{
    static class Program
    {
        /// <summary>Usage: DbLogin.exe [plug-in assembly path ...]; each holds the class JALVERIA.DbLExtension.</summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.Run(new HostForm(args));
        }
    }

    public class HostForm : Form
    {
        public const string Env = "Live";

        private readonly UltraToolbarsManager m_manager = new UltraToolbarsManager();
        private readonly UltraToolbar m_toolbar = new UltraToolbar("Plugins");
        private readonly Label m_status = new Label();
        // The plug-in that added each button key; a click goes back to it.
        private readonly Dictionary<string, Plugin> m_buttons = new Dictionary<string, Plugin>();
        private Plugin m_loading;

        public HostForm(string[] pluginPaths)
        {
            Text = "DbLogin";
            ClientSize = new Size(960, 140);
            m_status.Dock = DockStyle.Fill;
            m_status.TextAlign = ContentAlignment.MiddleCenter;
            Controls.Add(m_status);
            m_manager.UseLargeImagesOnToolbar = true;
            m_manager.DockWithinContainer = this;
            m_manager.Toolbars.Add(m_toolbar);
            m_manager.ToolClick += (s, e) => { Plugin p; if (m_buttons.TryGetValue(e.Tool.Key, out p)) p.Call("ButtonClick", e.Tool.Key); };

            string user = "", sid = Logon(ref user);
            m_status.Text = sid == "" ? "Not logged on" : string.Format("{0} ({1})", user, Env);
            HostIF hostIF = new HostIF(this);
            foreach (string path in pluginPaths)
            {
                try
                {
                    m_loading = new Plugin(path);
                    m_loading.Call("GetName");
                    m_loading.Call("SetDefaultEnv", Env);
                    m_loading.Call("InitIF", sid, this, hostIF);
                }
                catch (Exception ex)
                {
                    Console.Error.WriteLine("Plug-in {0} not loaded: {1}", path, ex);
                    m_status.Text += Environment.NewLine + "Not loaded: " + path;
                }
            }
            m_loading = null;
        }

        /// <summary>Logs on as the settings file's HOSTUSER; its SID, or "" when that fails.</summary>
        private static string Logon(ref string user)
        {
            XmlDocument doc = SettingsFile.Load();
            user = doc.DocumentElement.GetAttribute("HOSTUSER");
            XmlElement entry = SettingsFile.FindUser(doc, "NAME", user);
            DbLoginIf.StartIF();
            int rc = DbLoginIf.ConnectToDbLoginServer("localhost", "") == 0 ? (int)DbLoginReturnStatus.DBLOGIN_RETSTAT_COMMERR
                   : DbLoginIf.DbCSInternalLogon(user, entry == null ? "" : entry.GetAttribute("PASSWORD"));
            StringBuilder sid = new StringBuilder(64);
            if (rc == 0)
                rc = DbLoginIf.GetSIDStr(sid, sid.Capacity);
            if (rc == 0)
                return sid.ToString();
            MessageBox.Show(string.Format("Unable to log on as {0}, error {1}", user, rc), "DbLogin");
            return "";
        }

        internal ButtonTool AddButton(string key, string caption, string toolTip, Bitmap image)
        {
            ButtonTool button = new ButtonTool(key);
            // The plug-ins pass no caption; the key shows, since their art is blank placeholders.
            button.SharedProps.Caption = caption == "" ? key : caption;
            button.SharedProps.ToolTipText = toolTip;
            button.SharedProps.AppearancesLarge.Appearance = new Infragistics.Win.Appearance { Image = image };
            m_manager.Tools.Add(button);
            m_toolbar.Tools.Add(button);
            m_buttons[key] = m_loading;
            return button;
        }
    }

    /// <summary>The host's side of DbLIF: buttons on its toolbar, servers from the settings file.</summary>
    public class HostIF : DbLIF
    {
        private readonly HostForm m_form;

        public HostIF(HostForm form)
        {
            m_form = form;
        }

        public override ButtonTool AddButton(string key, string caption, string toolTip, Bitmap image)
        {
            return m_form.AddButton(key, caption, toolTip, image);
        }

        public override string FindServer(string envName, string appName, string tags, ref int serverPort)
        {
            return SettingsFile.FindServer(envName, appName, tags, ref serverPort);
        }

        /// <summary>The DbArchive servers of the host's environment: the plug-ins that ask list archive servers.</summary>
        public override string GetServerListXML()
        {
            return SettingsFile.ServerListXML(HostForm.Env, "DbArchive");
        }

        public override int GetIFVer()
        {
            return 2;
        }
    }

    /// <summary>A loaded JALVERIA.DbLExtension; its entry points may be static (VB Shared) or instance methods.</summary>
    class Plugin
    {
        private readonly Type m_type;
        private object m_instance;

        public Plugin(string path)
        {
            // An assembly already loaded (e.g. as another plug-in's reference) is used again, so
            // its shared state is one copy.
            string name = AssemblyName.GetAssemblyName(path).FullName;
            Assembly assembly = Array.Find(AppDomain.CurrentDomain.GetAssemblies(), a => a.FullName == name) ?? Assembly.LoadFrom(path);
            m_type = assembly.GetType("JALVERIA.DbLExtension", true);
        }

        public object Call(string method, params object[] args)
        {
            MethodInfo info = m_type.GetMethod(method, BindingFlags.Public | BindingFlags.Static | BindingFlags.Instance);
            if (!info.IsStatic && m_instance == null)
                m_instance = Activator.CreateInstance(m_type);
            return info.Invoke(info.IsStatic ? null : m_instance, args);
        }
    }
}
