/*
 * Parameter type that keeps values as raw text: parsing returns the input, and the empty value is
 * string.Empty.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class StringParameterType : ParameterType
	{
		#region Methods
		public override object ValueFromString( string text )
		{
			return text;
		}
		public override string ValueToString( object value)
		{
			// A non-string value throws InvalidCastException; null passes through as null.
			return (string)value;
		}
		#endregion
		#region Properties
		public override object EmptyValue
		{
			get {return string.Empty;}
		}
		public override string Name
		{
			get {return "String";}
		}
		#endregion
	}
}
