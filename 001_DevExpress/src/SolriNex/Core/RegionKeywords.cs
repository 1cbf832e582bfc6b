/*
 * Holds the start and end keywords of a collapsible region, which property grids edit as one
 * string through RegionKeywordsConverter. Both setters turn null into an empty string and trim
 * whitespace, and Supported is true only when both keywords are non-empty.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core.Design;

namespace DevExpress.SolriNex.Core
{
    [TypeConverter(typeof(RegionKeywordsConverter))]
    public class RegionKeywords
    {
        [Description("The keyword(s) that delimit the start of a collapsable region in this language.")]
        [Category("Keywords")]
        public string Start
        {
            get
            {
                return _Start;
            }
            set
            {
                if(value == null)
                    value = string.Empty;
                // For example, "  #region " is stored as "#region", and a value of only spaces
                // becomes empty.
                value = value.Trim();

                if(_Start == value)
                    return;

                _Start = value;
            }
        }
        [Description("The keyword(s) that delimit the end of a collapsable region in this language.")]
        [Category("Keywords")]
        public string End
        {
            get
            {
                return _End;
            }
            set
            {
                if(value == null)
                    value = string.Empty;
                value = value.Trim();

                if(_End == value)
                    return;

                _End = value;
            }
        }

        /// <summary>
        /// Derived from Start and End, so it is hidden from the grid and not serialized.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool Supported
        {
            get
            {
                return (_Start != string.Empty) && (_End != string.Empty);
            }
        }
        string _Start = string.Empty;
        string _End = string.Empty;
    }
}
