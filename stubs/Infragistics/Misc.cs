// Stand-in for the Infragistics Misc controls: UltraButton, UltraLabel, UltraGroupBox, UltraPanel.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class UltraButton : Button
    {
        public new Infragistics.Win.Appearance Appearance { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public Size ImageSize { get; set; }
    }

    public class UltraLabel : Label
    {
        public Infragistics.Win.Appearance Appearance { get; set; }
    }

    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraPanel : Panel
    {
        public Control ClientArea { get { return this; } }
    }
}
