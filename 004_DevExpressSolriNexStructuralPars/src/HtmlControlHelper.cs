/*
 * Maps an HTML tag name, and for input tags also its type attribute, to the simple class name of
 * the matching HTML server control, ignoring letter case. An unknown tag gives HtmlGenericControl,
 * an unknown or empty input type gives HtmlInputControl, and an empty tag name gives an empty
 * string.
 */
namespace DevExpress.SolriNex.StructuralParser {
    internal class HtmlControlHelper {
        private static string GetHtmlInputControlSimpleTypeName(string type) {
            string result = "HtmlInputControl";
            if (string.IsNullOrEmpty(type))
                return result;

            // ToLower uses the current culture, and the comparisons below expect lowercase ASCII
            // names.
            type = type.ToLower();
            switch (type) {
                case "button":
                    return "HtmlInputButton";
                case "submit":
                    return "HtmlInputSubmit";
                case "reset":
                    return "HtmlInputReset";
                case "checkbox":
                    return "HtmlInputCheckBox";
                case "file":
                    return "HtmlInputFile";
                case "image":
                    return "HtmlInputImage";
                case "password":
                    return "HtmlInputPassword";
                case "radio":
                    return "HtmlInputRadioButton";
                case "text":
                    return "HtmlInputText";
            }
            return "HtmlInputControl";
        }

        /// <summary>
        /// For example, ("INPUT", "Checkbox") gives "HtmlInputCheckBox", ("div", null) gives
        /// "HtmlGenericControl", and both "td" and "th" give "HtmlTableCell".
        /// </summary>
        public static string GetSimpleTypeName(string tagName, string type) {
            string result = string.Empty;
            if (string.IsNullOrEmpty(tagName))
                return result;

            tagName = tagName.ToLower();
            switch (tagName) {
                case "form":
                    return "HtmlForm";
                case "a":
                    return "HtmlAnchor";
                case "button":
                    return "HtmlButton";
                case "head":
                    return "HtmlHead";
                case "img":
                    return "HtmlImage";
                case "meta":
                    return "HtmlMeta";
                case "select":
                    return "HtmlSelect";
                case "table":
                    return "HtmlTable";
                case "td":
                case "th":
                    return "HtmlTableCell";
                case "tr":
                    return "HtmlTableRow";
                case "textarea":
                    return "HtmlTextArea";
                case "title":
                    return "HtmlTitle";
                case "input":
                    return GetHtmlInputControlSimpleTypeName(type);
            }
            return "HtmlGenericControl";
        }

        /// <summary>
        /// Matches the name "input" in any letter case; a null control or an empty name gives
        /// false.
        /// </summary>
        public static bool IsInputControl(HtmlElement control) {
            if (control == null || string.IsNullOrEmpty(control.Name))
                return false;
            return control.Name.ToLower() == "input";
        }
    }
}
