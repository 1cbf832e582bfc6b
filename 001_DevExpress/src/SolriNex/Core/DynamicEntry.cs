/*
 * Holds one named list entry: a name and an expansion text fixed at construction, plus custom data
 * that can be changed later.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	#pragma warning disable 1591
	[Serializable]
	public class DynamicEntry
	{
		private string _Name;
		private string _ExpansionText;
		private string _CustomData;

		public DynamicEntry(string name, string expansionText)
			: this(name, expansionText, string.Empty)
		{
		}
		
		public DynamicEntry(string name, string expansionText, string customData)
		{
			_Name = name;
			_ExpansionText = expansionText;
			_CustomData = customData;
		}

		public string Name { get { return _Name; } }
		public string ExpansionText { get { return _ExpansionText; } }
		
		public string CustomData 
		{ 	
			// Null custom data, whether from the setter or a constructor argument, is read back as
			// an empty string.
			get 
			{
				if(_CustomData == null)
					return string.Empty;
				return _CustomData; 
			}
			set { _CustomData = value; }
		}
	}
	#pragma warning restore 1591
}
