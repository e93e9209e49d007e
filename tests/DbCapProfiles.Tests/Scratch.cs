using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinListView;
using Xunit;
using static DbCapProfiles.Tests.DbCapProfilesTests;

namespace DbCapProfiles.Tests
{
    public class Scratch
    {
        internal static void Shot(string name)
        {
            for (int i = 0; i < 5; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(50); }
            Process.Start("import", "-window root /tmp/h15/" + name + ".png").WaitForExit();
        }
        static void Log(string s) { System.IO.File.AppendAllText("/tmp/h15/log.txt", s + "\n"); }

        static void InDialog(string profile, string tool, Action<frmdbcpProfile> act, bool ok = false)
        {
            var f = Open();
            try
            {
                if (profile != null) Select(f, profile);
                Exception ex = null;
                WhenShown(x => x is frmdbcpProfile, x =>
                {
                    try { act((frmdbcpProfile)x); }
                    catch (Exception e) { ex = e; }
                    ((Button)Field(x, ok ? "btnOK" : "btnCancel")).PerformClick();
                });
                Click(f, tool);
                if (ex != null) Log(ex.ToString());
                Assert.Null(ex);
            }
            finally { CloseDiscarding(f); }
        }

        static void EditCell(UltraGrid g, int row, string text)
        {
            g.ActiveCell = g.Rows[row].Cells[1];
            g.PerformAction(UltraGridAction.EnterEditMode);
            g.EditingControl.Text = text;
            g.PerformAction(UltraGridAction.CommitRow);
        }

        [Fact]
        public void S2()
        {
            InDialog("Invoices", "tbiEditProfile", d =>
            {
                var lv = (UltraListView)Field(d, "lvOnHoldReasons");
                Log("onhold sel count " + lv.SelectedItems.Count + " handle " + lv.IsHandleCreated);
                var tv = (UltraTree)Field(d, "tvSubProps");
                var g = (UltraGrid)Field(d, "gvSubProps");
                tv.ActiveNode = tv.Nodes["TVHEADERROOT"].Nodes["FIELD:Total"];
                Log("grid rows " + g.Rows.Count + " caption " + ((Control)Field(d, "ugpFieldProps")).Text);
                for (int i = 0; i < g.Rows.Count; i++) Log(" " + g.Rows[i].Cells[0].Text + " = " + g.Rows[i].Cells[1].Text + " act " + g.Rows[i].Activation);
                EditCell(g, 1, "String");
                var fld = d.Profile.Fields.First(x => x.Name == "Total");
                Log("type now " + fld.DataType + " dirty " + d.FieldsDirty);
                for (int i = 0; i < g.Rows.Count; i++) Log(" " + g.Rows[i].Cells[0].Text + " = " + g.Rows[i].Cells[1].Text + " act " + g.Rows[i].Activation);
                EditCell(g, 2, "Predefined key user data (-4)");
                Log("loc now " + fld.DataLocation + " err " + ((DataGridView)g)[1,2].ErrorText);
                EditCell(g, 0, "Grand total");
                Log("display now " + fld.DisplayName);
                Shot("s2grid");
            });
        }
    }
}
