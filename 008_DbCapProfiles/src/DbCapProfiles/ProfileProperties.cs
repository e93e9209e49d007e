/*
 * Holds one profile under edit with its template detection settings, an action mode and separate
 * dirty flags for fields, line headers and discards.
 */
using System.Windows.Forms;
using Infragistics.Win.UltraWinTree;
using DbCapRemote;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinGrid;
using DbCapCommon;

namespace DbCapProfiles
{
    public class ProfileProperties
    {
        public enum ActionedMode { Clean, Edited, Deleted };
        /// <summary>
        /// Unless it is assigned, this defaults to Clean, the first enum value.
        /// </summary>
        private ActionedMode m_actioned;
        private bool m_discardsdirty;
        private bool m_fieldsdirty;
        private bool m_lineheadersdirty;

        public bool FieldsDirty { get { return m_fieldsdirty; } set { m_fieldsdirty = value; } }
        public bool LineHeadersDirty { get { return m_lineheadersdirty; } set { m_lineheadersdirty = value; } }
        public bool DiscardsDirty { get { return m_discardsdirty; } set { m_discardsdirty = value; } }

        public ActionedMode Actioned { get { return m_actioned; } set { m_actioned = value; } }
        public TemplateDetectTypes TemplateDetection { get { return m_templatedetection; } set { m_templatedetection = value; } }
        public Profile Profile { get { return m_profile; } set { m_profile = value; } }

        /// <summary>
        /// Both backing fields start as new objects, so the getters return non-null values until a
        /// caller assigns null.
        /// </summary>
        private TemplateDetectTypes m_templatedetection = new global::DbCapCommon.TemplateDetectTypes();
        private Profile m_profile = new Profile();
    }
}
