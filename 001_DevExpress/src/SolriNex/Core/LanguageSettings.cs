/*
 * Holds a read-only snapshot of one language's editor preferences, taken from a LANGPREFERENCES2
 * structure when the object is built. The structure's integer flags become bools and its sizes
 * become ints. All fields are readonly copies, so later changes in the editor are not seen by an
 * existing object.
 */
namespace DevExpress.SolriNex.Core
{
    public class LanguageSettings {
        readonly string m_Name;
        readonly System.Guid m_LanguageServiceId;
        readonly bool m_AutoListMembers;
        readonly bool m_HideAdvancedMembers;
        readonly bool m_CutCopyBlanks;
        readonly bool m_HotUrls;
        readonly int m_IndentSize;
        readonly IndentStyle m_IndentStyle;
        readonly bool m_InsertSpaces;
        readonly bool m_InsertTabs;
        readonly bool m_LineNumbers;
        readonly bool m_NavigationBar;
        readonly bool m_ParameterInformation;
        readonly int m_TabSize;
        readonly bool m_VirtualSpace;
        readonly bool m_WordWrap;
        readonly bool m_WordWrapGlyphs;
        /// <summary>
        /// Each field is filled once here. Some names differ from the structure's fields:
        /// NavigationBar comes from fDropdownBar, ParameterInformation from fAutoListParams,
        /// HotUrls from fHotURLs and HideAdvancedMembers from fHideAdvancedAutoListMembers.
        /// </summary>
        internal LanguageSettings(Microsoft.VisualStudio.TextManager.Interop.LANGPREFERENCES2 langPrefs)
        {
            m_Name = DevExpress.ZenmeRix.Interop.Unmanaged.BytesToString(langPrefs.szFileType);
            m_LanguageServiceId = langPrefs.guidLang;
            m_AutoListMembers = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fAutoListMembers);
            m_HideAdvancedMembers = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fHideAdvancedAutoListMembers);
            m_CutCopyBlanks = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fCutCopyBlanks);
            m_HotUrls = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fHotURLs);
            // The unsigned sizes are cast to int, so in the default unchecked context a value
            // above int.MaxValue would appear negative.
            m_IndentSize = (int)langPrefs.uIndentSize;
            // The cast keeps the raw number, so which IndentStyle member results depends on that
            // enum's values lining up with the structure's.
            m_IndentStyle = (IndentStyle)langPrefs.IndentStyle;
            m_InsertTabs = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fInsertTabs);
            // The structure has no separate spaces flag. InsertSpaces is always the opposite of
            // InsertTabs, so the two are never both true or both false.
            m_InsertSpaces = !m_InsertTabs;
            m_LineNumbers = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fLineNumbers);
            m_NavigationBar = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fDropdownBar);
            m_ParameterInformation = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fAutoListParams);
            m_TabSize = (int)langPrefs.uTabSize; 
            m_VirtualSpace = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fVirtualSpace);
            m_WordWrap = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fWordWrap);
            m_WordWrapGlyphs = DevExpress.ZenmeRix.Interop.Unmanaged.UInt32ToBool(langPrefs.fWordWrapGlyphs);
        }
        public string Name { get { return m_Name; } }
        public System.Guid LanguageServiceId { get { return m_LanguageServiceId; } }
        public bool AutoListMembers { get { return m_AutoListMembers; } }
        public bool HideAdvancedMembers { get { return m_HideAdvancedMembers; } }
        public bool CutCopyBlanks { get { return m_CutCopyBlanks; } }
        public bool HotUrls { get { return m_HotUrls; } }
        public int IndentSize { get { return m_IndentSize; } }
        public IndentStyle IndentStyle { get { return m_IndentStyle; } }
        public bool InsertSpaces { get { return m_InsertSpaces; } }
        public bool InsertTabs { get { return m_InsertTabs; } }
        public bool LineNumbers { get { return m_LineNumbers; } }
        public bool NavigationBar { get { return m_NavigationBar; } }
        public bool ParameterInformation { get { return m_ParameterInformation; } }
        public int TabSize { get { return m_TabSize; } }
        public bool VirtualSpace { get { return m_VirtualSpace; } }
        public bool WordWrap { get { return m_WordWrap; } }
        public bool WordWrapGlyphs { get { return m_WordWrapGlyphs; } }
    }
}
