/*
 * Lets design-time code serialization recreate a ShortcutsHintRow. It reports InstanceDescriptor
 * support and describes the value as a call to the parameterless constructor, and all other
 * conversions go to the base TypeConverter.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Reflection;

namespace DevExpress.SolriNex.Core.Design
{
	public class ShortcutsHintRowConverter : TypeConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor))
				return true;
			return base.CanConvertTo(context, destinationType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, System.Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor)) 
			{
				ConstructorInfo ci = typeof(ShortcutsHintRow).GetConstructor(Type.EmptyTypes);
				// No arguments are passed, so the value's own state is not carried. The false
				// marks the constructor call as an incomplete description of the object.
				return new InstanceDescriptor(ci, new object[0], false);
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
