// Stand-in for the COA.Globalization and ZALBEREN.Globalization string and form localizers: no string tables, so the texts given in code and designers stay.
using System.Globalization;
using System.Windows.Forms;

namespace COA.Globalization
{
    public class MessageFactory
    {
        public static MessageFactory Instance { get; } = new MessageFactory();

        protected MessageFactory() { }

        public static string GetString(string key, string defaultText) { return defaultText; }

        public static string GetString(string key) { return key; }

        public void InitializeResource() { }

        public void ApplyCulture(CultureInfo culture) { }
    }

    public class UIFactory
    {
        public static UIFactory Instance { get; } = new UIFactory();

        protected UIFactory() { }

        public static string GetString(string key, string defaultText) { return defaultText; }

        public static void SetLocalization() { }

        public void InitializeResource() { }

        public void ApplyCulture(CultureInfo culture) { }

        public void AddForm(Form form) { }

        public void RemoveForm(Form form) { }
    }
}

namespace ZALBEREN.Globalization
{
    // Same API as COA.Globalization: the members are inherited.
    public class MessageFactory : COA.Globalization.MessageFactory { }

    public class UIFactory : COA.Globalization.UIFactory { }
}
