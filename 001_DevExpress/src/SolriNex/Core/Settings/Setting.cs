/*
 * A leaf of the settings tree: a name and a value of any type. Store writes it as an Option
 * element whose Value attribute holds the value's string form. GetPageData later reads that
 * attribute back as a string, so a typed value comes back as its text after a save and reload.
 */
namespace DevExpress.SolriNex.Core.Settings
{
    using System;
    using System.Xml;
    using System.ComponentModel;

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class Setting : ISettingNode
    {
        #region Fields
        private string _Name;
        private object _Value;
        #endregion

        public Setting()
        {
        }

        public Setting(string name, object value)
        {
            _Name = name;
            _Value = value;
        }

        #region Properties
        public object Value
        {
            get
            {
                return _Value;
            }
            set
            {
                // This is a reference comparison on object, so boxed values that are equal still
                // get reassigned. The stored result is the same either way.
                if (_Value == value)
                    return;
                _Value = value;
            }
        }
        #endregion

        #region ISerializable Members
        public void Store(XmlTextWriter writer)
        {
            // A null value is written as an empty string, so it comes back as "" rather than null.
            // Convert.ToString(object) formats with the current culture.
            string value = _Value == null ? string.Empty : Convert.ToString(_Value);
            writer.WriteStartElement("Option");
            writer.WriteAttributeString("Name", _Name);
            writer.WriteAttributeString("Value", value);
            writer.WriteEndElement();
        }

        public ISettingNode Get(XmlTextReader reader, string name)
        {
            // A new setting starts with a null value until it is assigned.
            return new Setting(name, null);
        }

        public string Name
        {
            get 
            { 
                return _Name; 
            }
            set
            {
                _Name = value;
            }
        }
        #endregion
    }
}
