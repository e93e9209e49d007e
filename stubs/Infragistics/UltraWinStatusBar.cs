// Stand-in for the Infragistics status bar: UltraStatusBar and UltraStatusPanel.
using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelSizingMode { Default, Fixed, Automatic, Spring }

    public class UltraStatusPanel
    {
        internal readonly ToolStripStatusLabel Label = new ToolStripStatusLabel { TextAlign = System.Drawing.ContentAlignment.MiddleLeft };
        PanelSizingMode sizingMode;
        public string Text { get { return Label.Text; } set { Label.Text = value; } }
        /// <summary>
        /// Only Spring changes the label, so a Fixed panel still sizes to its text here, whereas an
        /// Infragistics Fixed panel keeps a set width.
        /// </summary>
        public PanelSizingMode SizingMode { get { return sizingMode; } set { sizingMode = value; Label.Spring = value == PanelSizingMode.Spring; } }
    }

    public class StatusPanelsCollection
    {
        readonly List<UltraStatusPanel> list = new List<UltraStatusPanel>();
        readonly UltraStatusBar owner;
        internal StatusPanelsCollection(UltraStatusBar owner) { this.owner = owner; }
        public int Count { get { return list.Count; } }
        public UltraStatusPanel this[int index] { get { return list[index]; } }
        public void AddRange(UltraStatusPanel[] panels) { list.AddRange(panels); owner.Fill(); }
    }

    // The bar's Text shows while it has no panels; otherwise the panels show.
    public class UltraStatusBar : StatusStrip
    {
        readonly ToolStripStatusLabel textLabel = new ToolStripStatusLabel { Spring = true, TextAlign = System.Drawing.ContentAlignment.MiddleLeft };
        public UltraStatusBar() { SizingGrip = false; Panels = new StatusPanelsCollection(this); Items.Add(textLabel); }
        public StatusPanelsCollection Panels { get; private set; }
        public override string Text { get { return base.Text; } set { base.Text = value; textLabel.Text = value; } }
        internal void Fill()
        {
            Items.Clear();
            if (Panels.Count == 0) Items.Add(textLabel);
            for (int i = 0; i < Panels.Count; i++) Items.Add(Panels[i].Label);
        }
    }
}
