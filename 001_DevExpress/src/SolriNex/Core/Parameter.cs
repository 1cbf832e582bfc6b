/*
 * Defines typed parameters. ParameterType subclasses convert values to and from strings, and a
 * shared static list holds one instance per type, seeded with string, integer, boolean and float
 * and extendable at runtime. A Parameter pairs a name, description and optional flag with a
 * ParameterType, a default value and a current value. AssignValue parses text through the type
 * after passing it through Strings.Expand, and ClearValue falls back to the default or the type's
 * empty value. ParameterConverter lets designer serialization rebuild a Parameter through its
 * ParameterType constructor.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Reflection;
using System.Drawing.Design;
using System.Globalization;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using DevExpress.SolriNex.Core.Design;

namespace DevExpress.SolriNex.Core
{
    [TypeConverter(typeof(ParameterTypeConverter))]
    public abstract class ParameterType
    {
        /// <summary>
        /// Insertion order sets the indices: 0 string, 1 integer, 2 boolean, 3 float, then
        /// registered types in the order they were added. Unregistering shifts later indices down.
        /// </summary>
        static ArrayList _ParameterTypes;
        static ParameterType()
        {
            _ParameterTypes = new ArrayList();
            _ParameterTypes.Add(new StringParameterType());
            _ParameterTypes.Add(new IntegerParameterType());
            _ParameterTypes.Add(new BooleanParameterType());
            _ParameterTypes.Add(new FloatParameterType());
        }

        /// <summary>
        /// An index outside 0 to ParameterTypeCount - 1 makes the ArrayList indexer throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        internal static ParameterType GetParameterType(int index)
        {
            return (ParameterType)_ParameterTypes[index];
        }
        /// <summary>
        /// Linear search by Name; if two entries share a name the earlier one wins, and null means
        /// no match.
        /// </summary>
        internal static ParameterType GetParameterType(string name)
        {
            foreach (ParameterType type in _ParameterTypes)
                if (type.Name == name)
                    return type;
            return null;
        }
        internal static int ParameterTypeCount { get { return _ParameterTypes.Count; } }

        /// <summary>
        /// IsSubclassOf is false for ParameterType itself, so the base type is rejected. Activator
        /// needs a concrete type with a public parameterless constructor. Registering the same type
        /// twice adds two instances.
        /// </summary>
        public static void RegisterParameterType(Type parameterType)
        {
            if (parameterType == null)
                throw new ArgumentNullException("parameterType");
            if (!parameterType.IsSubclassOf(typeof(ParameterType)))
                throw new ArgumentException("parameterType must descend from ParameterType", "parameterType");
            _ParameterTypes.Add((ParameterType)Activator.CreateInstance(parameterType));
        }
        /// <summary>
        /// Walks backwards so RemoveAt does not skip the entry after a removed one. It removes
        /// every instance of exactly this runtime type, built-in types included; instances of its
        /// subclasses stay.
        /// </summary>
        public static void UnregisterParameterType(Type parameterType)
        {
            if (parameterType == null)
                throw new ArgumentNullException("parameterType");
            if (!parameterType.IsSubclassOf(typeof(ParameterType)))
                throw new ArgumentException("parameterType must descend from ParameterType", "parameterType");
            for (int i = _ParameterTypes.Count - 1; i >= 0; --i)
                if (_ParameterTypes[i].GetType() == parameterType)
                    _ParameterTypes.RemoveAt(i);
        }

        public abstract object ValueFromString(string text);
        /// <summary>
        /// A null result pairs with SupportsDropDown being false by default.
        /// </summary>
        public virtual object[] GetDropDownValues()
        {
            return null;
        }
        public abstract string ValueToString(object value);

        public override string ToString()
        {
            return Name;
        }

        public abstract string Name { get; }
        /// <summary>
        /// The base returns null; the shown subclasses return a typed false or zero, which becomes
        /// a new Parameter's default.
        /// </summary>
        public virtual object EmptyValue { get { return null; } }

        public virtual bool SupportsDropDown { get { return false; } }
        public virtual bool ExclusiveDropDown { get { return false; } }
    }
    public class BooleanParameterType : ParameterType
    {
        public override object ValueFromString(string text)
        {
            // Convert.ToBoolean accepts "true" or "false" in any case with surrounding whitespace
            // and returns false for null text. Any other text throws FormatException, which is
            // turned into a null value here.
            try { return Convert.ToBoolean(text); }
            catch (FormatException) { return null; }
        }
        public override string ValueToString(object value)
        {
            // Unboxing throws for a null or non-bool value.
            return Convert.ToString((bool)value);
        }
        public override object EmptyValue { get { return (bool)false; } }
        public override string Name
        {
            get { return "Boolean"; }
        }
    }

    namespace Design
    {
        /// <summary>
        /// Tells CodeDOM serialization how to recreate a Parameter. Passing false marks the
        /// descriptor incomplete, so the serializer also writes the remaining properties after
        /// calling the Parameter(ParameterType) constructor.
        /// </summary>
        class ParameterConverter : TypeConverter
        {
            public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
            {
                if (destinationType == typeof(InstanceDescriptor))
                    return true;
                return base.CanConvertTo(context, destinationType);
            }

            public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
            {
                if (destinationType == typeof(InstanceDescriptor))
                {
                    Parameter param = (Parameter)value;
                    ConstructorInfo ctor = typeof(Parameter).GetConstructor(new Type[] { typeof(ParameterType) });
                    ICollection args = new object[] { param.Type };
                    return new InstanceDescriptor(ctor, args, false);
                }
                return base.ConvertTo(context, culture, value, destinationType);
            }
        }
    }

    public class FloatParameterType : ParameterType
    {
        public override object ValueFromString(string text)
        {
            // Parses in the current culture and returns 0 for null. Bad text throws
            // FormatException, which is not caught here, unlike the boolean type.
            return Convert.ToSingle(text);
        }

        public override string ValueToString(object value)
        {
            return Convert.ToString((float)value);
        }

        public override object EmptyValue { get { return (float)0; } }
        public override string Name
        {
            get { return "Float"; }
        }
    }

    public class IntegerParameterType : ParameterType
    {
        public override object ValueFromString(string text)
        {
            // Returns 0 for null. Text that is not an integer throws FormatException, and a value
            // outside Int32 throws OverflowException.
            return Convert.ToInt32(text);
        }

        public override string ValueToString(object value)
        {
            return Convert.ToString((int)value);
        }

        public override object EmptyValue { get { return (int)0; } }
        public override string Name
        {
            get { return "Integer"; }
        }
    }

    [TypeConverter(typeof(ParameterConverter))]
    public class Parameter : ICloneable
    {
        private string _Name;
        private ParameterType _Type;
        private bool _Optional;
        private object _DefaultValue;
        private string _Description;
        private object _Value;

        /// <summary>
        /// A parameterless Parameter is string-typed.
        /// </summary>
        public Parameter() : this(new StringParameterType())
        {
        }
        public Parameter(ParameterType type)
        {
            if (type == null)
                throw new ArgumentNullException("type");
            _Type = type;
            _DefaultValue = _Type.EmptyValue;
        }

        /// <summary>
        /// The value is stored as given and is not checked against the type.
        /// </summary>
        public Parameter(object value, ParameterType type):this(type)
        {
            _Value = value;
        }

        internal void AssignValue(string value)
        {
            // Null or empty text gives a null value, not EmptyValue. Otherwise, parse errors from
            // the integer and float types propagate, while the boolean type yields null.
            _Value = (SolriNex.StrUtil.IsNullOrEmpty(value) ? null : _Type.ValueFromString(SolriNex.Strings.Expand(value)));
        }
        internal void ClearValue()
        {
            // An optional parameter resets to its default; a required one resets to the type's
            // empty value.
            _Value = (_Optional ? _DefaultValue : _Type.EmptyValue);
        }

        [Description("Name of the parameter.")]
        [Localizable(false)]
        public string Name
        {
            get { return _Name; }
            set { _Name = value; }
        }

        [Description("Type of the parameter"), Localizable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [RefreshProperties(RefreshProperties.All)]
        public ParameterType Type
        {
            get { return _Type; }
            set
            {
                // The comparison is by reference, so only the same instance counts as unchanged. A
                // new type resets DefaultValue but leaves the current value, which may still hold
                // the old type's data.
                if (value == _Type)
                    return;
                if (value == null)
                    throw new ArgumentNullException("value");
                _Type = value;
                _DefaultValue = _Type.EmptyValue;
            }
        }
        [Description("Determines whether this parameter is optional or not."), Localizable(false)]
        public bool Optional
        {
            get { return _Optional; }
            set { _Optional = value; }
        }
        [Localizable(false),TypeConverter(typeof(ParameterValueConverter))]
        public object DefaultValue
        {
            get { return _DefaultValue; }
            set
            {
                // A null assignment is replaced by the type's EmptyValue, so for the integer,
                // boolean and float types DefaultValue never stays null.
                _DefaultValue = value;
                if (_DefaultValue == null)
                    _DefaultValue = _Type.EmptyValue;
            }
        }
        [Description("Hint for this parameter."), Localizable(true)]
        [Editor(typeof(TextEditor), typeof(UITypeEditor))]
        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }

        /// <summary>
        /// Read-only; only the constructors, AssignValue and ClearValue change it.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object Value
        {
            get { return _Value; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string ValueAsStr
        {
            // On a null value these give an empty string, 0, false and 0f. String values are
            // parsed, so "12" gives 12 and unparsable text throws.
            get { return Convert.ToString(_Value); }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int ValueAsInt
        {
            get { return Convert.ToInt32(_Value); }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool ValueAsBool
        {
            get { return Convert.ToBoolean(_Value); }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public float ValueAsFloat
        {
            get { return Convert.ToSingle(_Value); }
        }

        /// <summary>
        /// The ParameterType instance and DefaultValue are shared with the copy. A value that
        /// implements ICloneable is cloned, while any other reference value stays shared. The
        /// throwaway string type that new Parameter() creates is overwritten at once.
        /// </summary>
        public Parameter Clone()
        {
            Parameter res = new Parameter();
            res._Name = _Name;
            res._Type = _Type;
            res._Optional = _Optional;
            res._DefaultValue = _DefaultValue;
            res._Description = _Description;
            if (_Value is ValueType)
                res._Value = _Value; // value type
            else if (_Value is ICloneable)
                res._Value = ((ICloneable)_Value).Clone();
            else
                res._Value = _Value;
            return res;
        }
        /// <summary>
        /// The ICloneable form returns the same copy as the typed Clone.
        /// </summary>
        object ICloneable.Clone()
        {
            return Clone();
        }
    }
}
