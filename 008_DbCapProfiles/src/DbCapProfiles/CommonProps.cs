using System.Collections.Generic;

namespace DbCapProfiles
{
    /// <summary>
    /// Data locations of the predefined user data fields (see GetDataLocationsValues).
    /// </summary>
    public enum DataLocation { location_user = -3, location_eform = -4 }

    /// <summary>
    /// Tab indexes of the profile dialog: Main, Miscellaneous, Queue states, Reason messages.
    /// </summary>
    public enum TabPosition { PROPERTIES = 0, DBCSTATUS = 2, REASONS = 3 }

    /// <summary>
    /// Lookups over a value list and the display list that runs parallel to it by index.
    /// </summary>
    public class CommonProps
    {
        public static bool ValidatePropertyInList(string strdisplay, List<int> values, List<string> displays)
        {
            int nvalue;
            return PropertyListItemValueFromDisplay(strdisplay, values, displays, out nvalue);
        }

        public static bool PropertyListItemValueFromDisplay(string strdisplay, List<int> values, List<string> displays, out int nvalue)
        {
            nvalue = 0;
            int nidx = displays.IndexOf(strdisplay);
            if (nidx < 0 || nidx >= values.Count)
                return false;
            nvalue = values[nidx];
            return true;
        }

        /// <summary>
        /// Returns null when the value is not in the list.
        /// </summary>
        public static string PropertyListItemDisplayFromValue(int nvalue, List<int> values, List<string> displays)
        {
            int nidx = values.IndexOf(nvalue);
            if (nidx < 0 || nidx >= displays.Count)
                return null;
            return displays[nidx];
        }

        /// <summary>
        /// A listed display gives its value. A typed number is taken as a page when it is not
        /// negative, and as a listed location when it is one of the values.
        /// </summary>
        public static bool DataLocationValueFromDisplay(string strdisplay, List<int> values, List<string> displays, out int nvalue)
        {
            if (PropertyListItemValueFromDisplay(strdisplay, values, displays, out nvalue))
                return true;
            if (int.TryParse((strdisplay ?? "").Trim(), out nvalue) && (nvalue >= 0 || values.Contains(nvalue)))
                return true;
            nvalue = 0;
            return false;
        }
    }
}
