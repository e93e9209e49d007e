// Stand-in for the DbLogin server's store: reads and writes the one settings file (users, environments, servers, application XML).
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;

namespace DbLoginLib
{
    /// <summary>
    /// The file is DBLOGIN_SETTINGS when that is set, else DbLogin.xml beside this assembly. It is
    /// read afresh on every call, so each process sees what another one wrote.
    /// </summary>
    public static class SettingsFile
    {
        public static string FilePath
        {
            get
            {
                string path = Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS");
                if (string.IsNullOrEmpty(path))
                    path = Path.Combine(Path.GetDirectoryName(typeof(SettingsFile).Assembly.Location), "DbLogin.xml");
                return path;
            }
        }

        public static XmlDocument Load()
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(FilePath);
            return doc;
        }

        public static void Save(XmlDocument doc)
        {
            doc.Save(FilePath);
        }

        /// <summary>The USER element whose attribute (NAME or SID) equals value, or null.</summary>
        public static XmlElement FindUser(XmlDocument doc, string attribute, string value)
        {
            foreach (XmlElement user in doc.DocumentElement.SelectNodes("USER"))
                if (string.Equals(user.GetAttribute(attribute), value, StringComparison.OrdinalIgnoreCase))
                    return user;
            return null;
        }

        public static List<string> EnvironmentNames(XmlDocument doc)
        {
            List<string> names = new List<string>();
            foreach (XmlElement env in doc.DocumentElement.SelectNodes("ENVIRONMENT"))
                names.Add(env.GetAttribute("NAME"));
            return names;
        }

        public static XmlElement FindApplication(XmlDocument doc, string envName, string appName)
        {
            foreach (XmlElement env in doc.DocumentElement.SelectNodes("ENVIRONMENT"))
                if (string.Equals(env.GetAttribute("NAME"), envName, StringComparison.OrdinalIgnoreCase))
                    foreach (XmlElement app in env.SelectNodes("APPLICATION"))
                        if (string.Equals(app.GetAttribute("NAME"), appName, StringComparison.OrdinalIgnoreCase))
                            return app;
            return null;
        }

        /// <summary>
        /// The host of the first server of the application whose TAGS hold every tag asked for
        /// (comma separated; none asks for any server). Its port goes to serverPort. "" when none.
        /// </summary>
        public static string FindServer(string envName, string appName, string tags, ref int serverPort)
        {
            XmlElement app = FindApplication(Load(), envName, appName);
            if (app == null)
                return "";
            foreach (XmlElement server in app.SelectNodes("SERVER"))
            {
                List<string> have = new List<string>(server.GetAttribute("TAGS").ToLowerInvariant().Split(','));
                have = have.ConvertAll(t => t.Trim());
                bool all = true;
                foreach (string tag in (tags ?? "").ToLowerInvariant().Split(','))
                    if (tag.Trim() != "" && !have.Contains(tag.Trim()))
                        all = false;
                if (all)
                {
                    serverPort = int.Parse(server.GetAttribute("PORT"));
                    return server.GetAttribute("HOST");
                }
            }
            return "";
        }

        /// <summary>&lt;SERVERLIST&gt;&lt;SERVER&gt;&lt;HOST/&gt;&lt;PORT/&gt;&lt;DESCRIPTION/&gt;... for the application, "" when it is not there.</summary>
        public static string ServerListXML(string envName, string appName)
        {
            XmlElement app = FindApplication(Load(), envName, appName);
            if (app == null)
                return "";
            XmlDocument list = new XmlDocument();
            XmlElement root = list.CreateElement("SERVERLIST");
            list.AppendChild(root);
            foreach (XmlElement server in app.SelectNodes("SERVER"))
            {
                XmlElement entry = list.CreateElement("SERVER");
                foreach (string name in new string[] { "HOST", "PORT", "DESCRIPTION" })
                    entry.AppendChild(list.CreateElement(name)).InnerText = server.GetAttribute(name);
                root.AppendChild(entry);
            }
            return list.OuterXml;
        }

        /// <summary>Copies text into a caller's buffer of size characters; false when it does not fit.</summary>
        internal static bool Fill(StringBuilder buffer, int size, string text)
        {
            if (text.Length >= size)
                return false;
            buffer.Length = 0;
            buffer.Append(text);
            return true;
        }
    }

    /// <summary>A DbLogin session handle; the session itself is kept by DbLoginInterface.DbLoginIf.</summary>
    public class Session
    {
    }
}
