/*
 * Static helpers that throw standard exceptions, mostly with localized text.
 * ThrowArgumentException formats the localized "not valid" message with the value's text, or
 * "null", and the property name. The other helpers throw a general Exception carrying the
 * localized internal-error text, an ArgumentNullException, or an InvalidOperationException with
 * the text of a given string id. The private constructor prevents creating instances.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils {
    using System;
    using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
    using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
    public sealed class Exceptions {
        private Exceptions() {
        }
        public static void ThrowArgumentException(string propName, object val) {
            string strVal = (val != null) ? val.ToString() : "null";
            string message = string.Format(XtraRichTextEditLocalizer.GetString(XtraRichTextEditStringId.Msg_IsNotValid), strVal, propName);
            throw new System.ArgumentException(message);
        }
        public static void ThrowInternalException() {
            throw new Exception(XtraRichTextEditLocalizer.GetString(XtraRichTextEditStringId.Msg_InternalError));
        }
        public static void ThrowArgumentNullException(string propName) {
            throw new ArgumentNullException(propName);
        }
        public static void ThrowInvalidOperationException(XtraRichTextEditStringId id) {
            throw new InvalidOperationException(XtraRichTextEditLocalizer.GetString(id));
        }
    }
}
