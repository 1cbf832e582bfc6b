/*
 * Describes a width as a unit type plus an integer value, with copying, cloning and value
 * equality. Its cache has an Auto/0 default and a Nil/0 entry added in the constructor.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region WidthUnitInfo
	public class WidthUnitInfo : ICloneable<WidthUnitInfo> {
		WidthUnitTypes type;
		int val;
		public WidthUnitTypes Type { get { return type; } set { type = value; } }
		public int Value { get { return val; } set { val = value; } }
		#region ICloneable<WidthUnitInfo> Members
		public void CopyFrom(WidthUnitInfo info) {
			Type = info.Type;
			Value = info.Value;
		}
		#endregion
		#region ICloneable<WidthUnitInfo> Members
		public WidthUnitInfo Clone() {
			WidthUnitInfo info = new WidthUnitInfo();
			info.CopyFrom(this);
			return info;
		}
		#endregion
		public override bool Equals(object obj) {
			WidthUnitInfo item = obj as WidthUnitInfo;
			if (item == null) 
				return false;
			return Type == item.Type && Value == item.Value;
		}
		public override int GetHashCode() {
			// Shifts the type's numeric value left three bits and ORs in Value; e.g. a type value
			// of 1 and Value 5 give 8 | 5 = 13.
			return (int)Type << 3 | Value;
		}
	}
	#endregion
	#region WidthUnitInfoCache
	public class WidthUnitInfoCache : UniqueItemsCache<WidthUnitInfo> {
		public const int FirstDefaultItemIndex = 0;
		public const int SecondDefaultItemIndex = 1;
		public WidthUnitInfoCache() {
			// Adds the Nil/0 entry when the cache is built, before any other use of the cache.
			CreateSecondDefaultItem();
		}
		protected override WidthUnitInfo CreateDefaultItem() {
			return new WidthUnitInfo() { Type = WidthUnitTypes.Auto, Value = 0 };
		}
		void CreateSecondDefaultItem() {
			WidthUnitInfo info = new WidthUnitInfo();
			info.Type = WidthUnitTypes.Nil;
			info.Value = 0;
			AddItem(info);
		}
	}
	#endregion
}
