// Stand-in for the DbLogin host's plug-in interface DbLIF (global namespace: plug-ins import it by that name).
using System.Drawing;
using Infragistics.Win.UltraWinToolbars;

/// <summary>What the host hands a plug-in in InitIF.</summary>
public abstract class DbLIF
{
    /// <summary>Puts a button for the plug-in on the host's toolbar; its clicks come back as ButtonClick(key).</summary>
    public abstract ButtonTool AddButton(string key, string caption, string toolTip, Bitmap image);

    /// <summary>The host name of a server of the application with the tags, its port in serverPort; "" when none.</summary>
    public abstract string FindServer(string envName, string appName, string tags, ref int serverPort);

    public abstract string GetServerListXML();

    public abstract int GetIFVer();
}
