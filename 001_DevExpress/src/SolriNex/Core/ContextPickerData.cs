/*
 * Keeps two lists of context paths, selected and excluded, persists them under a storage section
 * and key prefix, and clones by copying. Load reads either numbered legacy keys, detected by a
 * "SelCount" value, or the string-list values that Save writes. Setters copy contents, so the
 * object never adopts a caller's collection.
 */
using System;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.Core
{
	[ Serializable ]
	public class ContextPickerData : ICloneable {
		private StringCollection _Selected = new StringCollection();
		private StringCollection _Excluded = new StringCollection();
		private void CopyStringCollection(StringCollection to, StringCollection from) {
			if(to == null)
				throw new ArgumentNullException("to");
			if(from == null)
				throw new ArgumentNullException("from");
			to.Clear();
			string[] strings = new string[from.Count];
			from.CopyTo(strings, 0);
			to.AddRange(strings);
		}
		/// <summary>
		/// Legacy layout: a count under prefix+"SelCount", then keys such as "PSelected0" and
		/// "PSelected1" for prefix "P" and count 2. A missing count reads as 0.
		/// </summary>
		private void OldLoad(DecoupledStorage storage, string section, string prefix) {
			int num = storage.ReadInt32(section, prefix + "SelCount", 0);
			for(int n = 0;n < num;n++)
				_Selected.Add(storage.ReadString(section, prefix + "Selected" + n.ToString()));
			num = storage.ReadInt32(section, prefix + "ExcCount", 0);
			for(int n = 0;n < num;n++)
				_Excluded.Add(storage.ReadString(section, prefix + "Excluded" + n.ToString()));
		}
		/// <summary>
		/// Clears both lists first, so loading replaces rather than appends.
		/// </summary>
		public void Load(DecoupledStorage storage, string section, string prefix) {
			_Selected.Clear();
			_Excluded.Clear();
			if(storage.ValueExists(section, prefix + "SelCount")) { 
				OldLoad(storage, section, prefix);
				return;
			} 
			_Selected.AddRange(storage.ReadStrings(section, prefix + "Selected"));
			_Excluded.AddRange(storage.ReadStrings(section, prefix + "Excluded"));
		}
		public void Save(DecoupledStorage storage, string section, string prefix) {
			string[] selected = new string[_Selected.Count];
			_Selected.CopyTo(selected, 0);
			string[] excluded = new string[_Excluded.Count];
			_Excluded.CopyTo(excluded, 0);
			storage.WriteStrings(section, prefix + "Selected", selected);
			storage.WriteStrings(section, prefix + "Excluded", excluded);
		}
		/// <summary>
		/// Assigning null is ignored. The getter hands out the live collection, so edits through it
		/// change this object.
		/// </summary>
		public StringCollection Selected {
			set {
				if(value == null)
					return;
				CopyStringCollection(_Selected, value);
			}
			get { return _Selected; }
		}
		public StringCollection Excluded {
			set {
				if(value == null)
					return;
				CopyStringCollection(_Excluded, value);
			}
			get { return _Excluded; }
		}
		/// <summary>
		/// True when any selected or excluded entry contains "(".
		/// </summary>
		public bool HasParams {
			get {
				for(int i = 0;i < _Selected.Count;i++)
					if(_Selected[i].IndexOf("(") > -1)
						return true;
				for(int i = 0;i < _Excluded.Count;i++)
					if(_Excluded[i].IndexOf("(") > -1)
						return true;
				return false;
			}
		}
		object ICloneable.Clone() { return Clone(); }
		/// <summary>
		/// Copies the strings into fresh collections, so later edits on either object stay
		/// separate.
		/// </summary>
		public ContextPickerData Clone() {
			ContextPickerData pd = new ContextPickerData();
			CopyStringCollection(pd._Excluded, _Excluded);
			CopyStringCollection(pd._Selected, _Selected);
			return pd;
		}
	}
}
