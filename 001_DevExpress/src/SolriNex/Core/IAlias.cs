/*
 * Defines the alias record that AliasCollection stores and AliasReplacer expands: a name, a
 * replacement value, a description and an array of extra strings. It also defines the
 * AliasReplaceOption values that choose how unresolved references are handled. Alias reads and
 * writes itself in one DecoupledStorage section. On load it accepts an older key layout, but it
 * always saves the current one. Its name serves as both display and filter text.
 */
using System;
using DevExpress.SolriNex.Interfaces;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// ReplaceAliases handles these three values. Any other value drops an unresolved reference,
    /// the same as aroDiscard.
    /// </summary>
    public enum AliasReplaceOption : int
    {
        aroDiscard = 0,
        aroKeep = 1,
        aroThrowException = 2
    };
	
	#region IAlias

	public interface IAlias : ICloneable, IFilterable
	{
		string Name { get; set; }
		string Value { get; set; }
		string Description { get; set; }
		string[] Extras { get; set; }
	}
	#endregion

	#region Alias

	public class Alias : IAlias, ICloneable
	{
		private string _Name = string.Empty;
		string	_Value = string.Empty;
		string	_Description = string.Empty;
		string[] _Extras = new string[0];
		#region Constructors

		public Alias() : this(String.Empty, String.Empty, String.Empty, new string[0]) {}
		public Alias(string name, string value, string description) : this(name, value, description, new string[0]) {}
		public Alias(string name, string value, string description, string[] extras)
		{
			_Name = name;
			_Value = value;
			_Description = description;
			_Extras = extras;
		}
		#endregion
		#region load/save

		/// <summary>
		/// Older layout: an ExtraCount value followed by entries Extra0 to ExtraN-1.
		/// </summary>
		private void OldLoadExtras(DecoupledStorage storage, string section)
		{
			int Count = storage.ReadInt32(section, "ExtraCount");
			_Extras = new string[Count];
			for (int x=0;x<Count;x++)
			{
				_Extras[x] = storage.ReadString(section, "Extra" + x.ToString());
			}
		}
		/// <summary>
		/// Save writes Description and the ReadStrings form of Extra. A Comment or ExtraCount value
		/// therefore marks a section written in the older layout, and each one is read in its own
		/// way.
		/// </summary>
		public void Load(DecoupledStorage storage, string section)
		{
			_Name = storage.ReadString(section, "Name");
			_Value = storage.ReadString(section, "Value");
			
			if (storage.ValueExists(section, "Comment"))
				_Description = storage.ReadString(section, "Comment");
			else
				_Description = storage.ReadString(section, "Description");
			
			if (storage.ValueExists(section, "ExtraCount"))
				OldLoadExtras(storage, section);
			else
				_Extras = storage.ReadStrings(section, "Extra", true);

		}
		public void Save(DecoupledStorage storage, string section)
		{
			storage.WriteString(section, "Name", _Name);
			storage.WriteString(section, "Value", _Value);
			storage.WriteString(section, "Description", _Description);
			storage.WriteStrings(section, "Extra", _Extras, true);
		}
		#endregion

		public override string ToString()
		{
			return _Name;
		}
		#region IAlias Members

		public string Name
		{
			get { return _Name; }
			set { _Name = value; }
		}
		
		public string Value
		{
			get { return _Value; }
			set { _Value = value; }
		}
		
		public string Description
		{
			get { return _Description; }
			set { _Description = value; }
		}
		
		/// <summary>
		/// The setter turns null into an empty array and stores the result of
		/// StrUtil.DuplicateArray rather than value itself. The getter returns the stored array.
		/// </summary>
		public string[] Extras
		{
			get { return _Extras; }
			set
			{
				if (value == null) value = new string[0];
				_Extras = SolriNex.StrUtil.DuplicateArray(value);
			}
		}
		#endregion
		#region ICloneable Members

		/// <summary>
		/// Extras is assigned through the property, so the array goes through the setter's
		/// duplication instead of being shared field to field.
		/// </summary>
		public Alias Clone()
		{
			return new Alias { Name = _Name, Value = _Value, Description = _Description, Extras = _Extras };
		}
		object ICloneable.Clone()
		{
			return Clone();
		}
		#endregion
		#region IFilterable Members
		public string DisplayText
		{
			get { return _Name; }
		}
		
		public string FilterText
        {
			get { return _Name; }
		}
		#endregion
	}
	#endregion
}
