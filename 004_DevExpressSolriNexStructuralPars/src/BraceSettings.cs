/*
 * Builds, at construction, a table from each brace holder category to a brace-on-new-line option.
 * It reads the table from the Visual Studio 2003 registry, from the 2005 or 2008 automation
 * properties, or from fixed defaults, depending on the version passed in. If loading throws, the
 * exception is logged and the defaults are written over every entry. The indexer maps a language
 * element to a category by type tests, looks that category up, and answers On when it has no
 * entry. Derived classes can change entries through SetBraceOptionForElement.
 */
using Microsoft.Win32;
using System;
using System.Collections;

using DevExpress.SolriNex.StructuralParser.Diagnostics;

using DevExpress.ZenmeRix.Common;

namespace DevExpress.SolriNex.StructuralParser {
    using System.Diagnostics;

    public class BraceSettings : IBraceSettings {
        /// <summary>
        /// None is the category for any element that matches no type test; no loader stores it, so
        /// it reads as On unless a derived class sets it.
        /// </summary>
        public enum BraceHolder {
            None = 0,
            Type = 1,
            Other = 2,
            Anonymous = 3,
            Method = 4,
            Conditional = 5
        }

        /// <summary>
        /// Keys are boxed BraceHolder values and values are boxed BracesOnNewLineOptions; each
        /// loader writes the same five categories, all except None.
        /// </summary>
        private Hashtable _BraceSettings;

        public BraceSettings(VisualStudioVersion version, EnvDTE.DTE automationObject) {
            _BraceSettings = new Hashtable();
            try {
                switch (version) {
                    case VisualStudioVersion.v2003:
                        LoadSettingsFromVS2003();
                        break;
                    case VisualStudioVersion.v2005:
                    case VisualStudioVersion.v2008:
                        LoadSettingsFromVS2005(automationObject);
                        break;
                    default:
                        LoadDefaultSettings();
                        break;
                }
            } catch (Exception exception) {
                Log.SendException("Exception while loading brace settings", exception);
                // Every loader writes the same five keys, so this overwrites whatever a failing
                // loader stored before it threw.
                LoadDefaultSettings();
            }
        }

        private void LoadSettingsFromVS2003() {
            RegistryKey rootRegistryKey = Registry.CurrentUser;
            try {
                RegistryKey applicationKey = rootRegistryKey.OpenSubKey(@"Software\Microsoft\VisualStudio\7.1\CSharp");
                // A missing key, or a missing value below, gives the defaults instead of an error.
                if (applicationKey == null) {
                    LoadDefaultSettings();
                    return;
                }
                try {
                    object regVal = applicationKey.GetValue("Option flags");
                    if (regVal == null) {
                        LoadDefaultSettings();
                        return;
                    }
                    int optionValue = (int)regVal;
                    BracesOnNewLineOptions option = BracesOnNewLineOptions.On;
                    // Bit 1 of the flags means braces stay on the same line: flags 5 give 5 & 1 =
                    // 1, so Off, while flags 4 give 0, so On; that one choice is applied to all
                    // five categories.
                    if ((optionValue & 1) == 1) // BracesOnSameLine
                        option = BracesOnNewLineOptions.Off;
                    else
                        option = BracesOnNewLineOptions.On;

                    AddBraceSetting(option, BraceHolder.Other);
                    AddBraceSetting(option, BraceHolder.Conditional);
                    AddBraceSetting(option, BraceHolder.Anonymous);
                    AddBraceSetting(option, BraceHolder.Type);
                    AddBraceSetting(option, BraceHolder.Method);
                } finally {
                    applicationKey.Close();
                }
            } finally {
                rootRegistryKey.Close();
            }
        }

        private void LoadSettingsFromVS2005(EnvDTE.DTE automationObject) {
            if (automationObject == null) {
                LoadDefaultSettings();
                return;
            }
            EnvDTE.Properties properties = automationObject.get_Properties("TextEditor", "CSharp-Specific");

            if (properties == null) {
                LoadDefaultSettings();
                return;
            }
            AddBraceSetting(properties, "NewLines_Braces_ControlFlow", BraceHolder.Conditional);
            AddBraceSetting(properties, "NewLines_Braces_AnonymousMethod", BraceHolder.Anonymous);
            AddBraceSetting(properties, "NewLines_Braces_Type", BraceHolder.Type);
            AddBraceSetting(properties, "NewLines_Braces_Method", BraceHolder.Method);
            // None of the automation properties read above covers Other, so it is fixed at Off, as
            // in the defaults.
            AddBraceSetting(BracesOnNewLineOptions.Off, BraceHolder.Other);
        }

        private void LoadDefaultSettings() {
            AddBraceSetting(BracesOnNewLineOptions.On, BraceHolder.Conditional);
            AddBraceSetting(BracesOnNewLineOptions.On, BraceHolder.Anonymous);
            AddBraceSetting(BracesOnNewLineOptions.On, BraceHolder.Type);
            AddBraceSetting(BracesOnNewLineOptions.On, BraceHolder.Method);
            AddBraceSetting(BracesOnNewLineOptions.Off, BraceHolder.Other);
        }

        private void AddBraceSetting(BracesOnNewLineOptions setting, BraceHolder holder) {
            if (_BraceSettings == null)
                return;
            _BraceSettings[holder] = setting;
        }

        private void AddBraceSetting(EnvDTE.Properties properties, string propertyName, BraceHolder holder) {
            if (properties == null || propertyName == null)
                return ;
            // A missing property, or a value that is not a uint, throws here, and the constructor
            // then falls back to defaults.
            object propertyObject = properties.Item(propertyName).Value;
            uint value = (uint)propertyObject;

            BracesOnNewLineOptions setting = BracesOnNewLineOptions.On;
            // Zero means Off; any non-zero value, such as 1, means On.
            if (value == 0)
                setting = BracesOnNewLineOptions.Off;

            AddBraceSetting(setting, holder);
        }

        private BraceHolder TranslateLanguageElement(LanguageElement element) {
            if (element == null)
                return BraceHolder.None;

            // The tests run in this order and the first match wins, so an element whose class
            // derives from more than one of these types gets the earlier category; Other is never
            // returned.
            if (element is TypeDeclaration)
                return BraceHolder.Type;
            else

            if (element is Method)
                return BraceHolder.Method;
            else

            if (element is AnonymousMethodExpression)
                return BraceHolder.Anonymous;
            else

            if (element is DelimiterCapableBlock)
                return BraceHolder.Conditional;

            return BraceHolder.None;
        }

        private BracesOnNewLineOptions GetSettingForLanguageElement(LanguageElement element) {
            if (_BraceSettings == null)
                _BraceSettings = new Hashtable();

            BraceHolder holder = TranslateLanguageElement(element);

            // Null elements and unmatched types map to None, which no loader stores, so they get
            // On.
            if (_BraceSettings.Contains(holder))
                return (BracesOnNewLineOptions)_BraceSettings[holder];

            return BracesOnNewLineOptions.On;
        }

        protected void SetBraceOptionForElement(BraceHolder holder, BracesOnNewLineOptions option) {
            if (_BraceSettings == null)
                _BraceSettings = new Hashtable();
            // Both branches have the same effect as an indexer assignment: the entry is created or
            // replaced.
            if (_BraceSettings.Contains(holder))
                _BraceSettings[holder] = option;
            else
                _BraceSettings.Add(holder, option);
        }

        public BracesOnNewLineOptions this[LanguageElement element] {
            get { return GetSettingForLanguageElement(element); }
        }
    }

}
