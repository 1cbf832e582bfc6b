/*
 * Lets a property grid show a RegionKeywords value as one editable string of the form Start...End
 * and parse it back, while ExpandableObjectConverter still expands Start and End as separate rows.
 * ConvertFrom splits the text at the first "...", and ConvertTo joins the two parts with "..."
 * only when both are set.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace DevExpress.SolriNex.Core.Design
{
    public class RegionKeywordsConverter : ExpandableObjectConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if(sourceType == typeof(string))
                return true;
            return base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if(value is string)
            {
                string aValue = (string)value;
                // Splitting at the first "..." means "a...b...c" gives Start "a" and End "b...c",
                // and "..." alone gives two empty parts.
                int splitIndex = aValue.IndexOf("...");
                if(splitIndex != -1)
                {
                    RegionKeywords aResult = new RegionKeywords();
                    aResult.Start = aValue.Substring(0, splitIndex);
                    aResult.End = aValue.Substring(splitIndex + 3);
                    return aResult;
                }
            }

            // Strings without "..." and all other source types reach the base TypeConverter logic,
            // which throws NotSupportedException for them.
            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if(destinationType == typeof(string) && value is RegionKeywords)
            {
                RegionKeywords keywords = (RegionKeywords)value;
                // If either part is empty the result is empty, so a value with Start "#region" and
                // no End is shown as an empty string.
                if(keywords.Start != string.Empty && keywords.End != string.Empty)
                    return keywords.Start + "..." + keywords.End;
                else
                    return string.Empty;
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
