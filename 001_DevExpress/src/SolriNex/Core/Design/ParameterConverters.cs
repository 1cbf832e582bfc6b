/*
 * Two designer type converters for parameters. ParameterTypeConverter offers every registered
 * parameter type as the only allowed choices and turns a name into its type. It writes a chosen
 * type to designer code as a call of its parameterless constructor. ParameterValueConverter finds
 * the parameter being edited from the context's instance and lets that parameter's type decide the
 * drop-down values and how values convert to and from text. With no such parameter or type, it
 * falls back to the base TypeConverter.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

namespace DevExpress.SolriNex.Core.Design
{
	/// <summary>
	/// Shows a parameter's type by its name and offers the registered types to pick from.
	/// </summary>
	class ParameterTypeConverter : TypeConverter
	{
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
		{
			return true;
		}

		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			// Types are read by index from 0 to ParameterTypeCount - 1, so the drop-down lists
			// them in index order.
			ParameterType[] types = new ParameterType[ParameterType.ParameterTypeCount];
			for (int i = 0; i < types.Length; i++)
				types[i] = ParameterType.GetParameterType(i);
			return new StandardValuesCollection(types);
		}

		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
		}

		/// <summary>
		/// A name no registered type has gives null.
		/// </summary>
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			string name = value as string;
			if (name != null)
				return ParameterType.GetParameterType(name);
			return base.ConvertFrom(context, culture, value);
		}

		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			return destinationType == typeof(InstanceDescriptor) || base.CanConvertTo(context, destinationType);
		}

		/// <summary>
		/// The designer writes a type as a call of its constructor without arguments.
		/// </summary>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(InstanceDescriptor) && value is ParameterType)
				return new InstanceDescriptor(value.GetType().GetConstructor(Type.EmptyTypes), null, true);
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}

	/// <summary>
	/// Reads and writes a parameter's default value as text in the way of the parameter's type,
	/// and offers the type's drop-down values.
	/// </summary>
	class ParameterValueConverter : TypeConverter
	{
		static ParameterType GetParameterType(ITypeDescriptorContext context)
		{
			// The value being converted belongs to a Parameter taken from the property grid's
			// context; with no context, or an instance of another kind, there is no type to
			// consult.
			Parameter parameter = context == null ? null : context.Instance as Parameter;
			return parameter == null ? null : parameter.Type;
		}

		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			ParameterType type = GetParameterType(context);
			return type != null && type.SupportsDropDown;
		}

		public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
		{
			ParameterType type = GetParameterType(context);
			return type != null && type.ExclusiveDropDown;
		}

		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			ParameterType type = GetParameterType(context);
			// This is only reached when GetStandardValuesSupported said yes, which needs a type;
			// without one, the collection is built over null.
			return new StandardValuesCollection(type == null ? null : type.GetDropDownValues());
		}

		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
		}

		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			ParameterType type = GetParameterType(context);
			if (type != null && value is string)
				return type.ValueFromString((string)value);
			return base.ConvertFrom(context, culture, value);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			ParameterType type = GetParameterType(context);
			// Null values and targets other than string go to the base converter, so a null
			// default is not shown through the type's text form.
			if (type != null && value != null && destinationType == typeof(string))
				return type.ValueToString(value);
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
