// Stand-in for the V1Common DbLogin client calls (environment list, server lists, application XML), over the settings file.
using System.Text;
using System.Xml;
using DbLoginLib;

namespace V1Common
{
    public static class Returns
    {
        public const int enumOk = 0;
        public const int enumFail = 1;
        public const int enumBufferTooSmall = 13;
    }

    public static class DbLoginIf
    {
        /// <summary>The environment names separated by '\n'. 13 when size is too small, with the size needed in size.</summary>
        public static int DbCSGetEnvNameList(StringBuilder buffer, ref int size)
        {
            return Fill(buffer, ref size, string.Join("\n", SettingsFile.EnvironmentNames(SettingsFile.Load())));
        }

        public static string GetAppServerListXML(string envName, string appName)
        {
            return SettingsFile.ServerListXML(envName, appName);
        }

        /// <summary>The CONFIGURATION element of the application in the environment. 13 when size is too small, with the size needed in size.</summary>
        public static int DbCSGetEnvAppXML(string envName, string appName, StringBuilder buffer, ref int size)
        {
            XmlElement app = SettingsFile.FindApplication(SettingsFile.Load(), envName, appName);
            if (app == null || app["CONFIGURATION"] == null)
                return Returns.enumFail;
            return Fill(buffer, ref size, app["CONFIGURATION"].OuterXml);
        }

        /// <summary>Replaces the application's CONFIGURATION element with xml (whose root is CONFIGURATION) and writes the file.</summary>
        public static int DbCSSetEnvAppXML(string envName, string appName, string xml)
        {
            XmlDocument doc = SettingsFile.Load();
            XmlElement app = SettingsFile.FindApplication(doc, envName, appName);
            XmlDocument config = new XmlDocument();
            try
            {
                config.LoadXml(xml);
            }
            catch (XmlException)
            {
                return Returns.enumFail;
            }
            if (app == null || config.DocumentElement.Name != "CONFIGURATION")
                return Returns.enumFail;
            XmlNode imported = doc.ImportNode(config.DocumentElement, true);
            if (app["CONFIGURATION"] == null)
                app.AppendChild(imported);
            else
                app.ReplaceChild(imported, app["CONFIGURATION"]);
            SettingsFile.Save(doc);
            return Returns.enumOk;
        }

        private static int Fill(StringBuilder buffer, ref int size, string text)
        {
            if (SettingsFile.Fill(buffer, size, text))
                return Returns.enumOk;
            size = text.Length + 1;
            return Returns.enumBufferTooSmall;
        }
    }
}
