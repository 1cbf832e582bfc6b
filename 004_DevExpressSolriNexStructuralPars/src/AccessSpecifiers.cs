/*
 * Holds a set of modifier flags in one value and exposes each modifier as a bool property that
 * reads or writes its own bit, while Flags reads or replaces the whole set at once. Setting a
 * property touches only its own bit, so modifiers combine freely, and no combination is rejected.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The modifiers written on a declaration (static, virtual, abstract, ...); an
	/// AccessSpecifiedElement keeps one.
	/// </summary>
	public class AccessSpecifiers {
		private AccessSpecifiersFlags _Flags;
		public AccessSpecifiersFlags Flags {
			get { return _Flags; }
			set { _Flags = value; }
		}
		/// <summary>
		/// True when any bit of flag is set. Each property passes a single bit, so this is a plain
		/// test of that one modifier.
		/// </summary>
		bool Get(AccessSpecifiersFlags flag) {
			return (_Flags & flag) != 0;
		}
		/// <summary>
		/// For example, with Static|Virtual (0x600), Set(Virtual, false) clears 0x400 and leaves
		/// Static (0x200). Set(Static, true) on that result leaves it unchanged.
		/// </summary>
		void Set(AccessSpecifiersFlags flag, bool value) {
			if(value)
				_Flags |= flag;
			else
				_Flags &= ~flag;
		}
		public bool IsAbstract { get { return Get(AccessSpecifiersFlags.Abstract); } set { Set(AccessSpecifiersFlags.Abstract, value); } }
		public bool IsConst { get { return Get(AccessSpecifiersFlags.Const); } set { Set(AccessSpecifiersFlags.Const, value); } }
		public bool IsConstVolatile { get { return Get(AccessSpecifiersFlags.ConstVolatile); } set { Set(AccessSpecifiersFlags.ConstVolatile, value); } }
		public bool IsExtern { get { return Get(AccessSpecifiersFlags.Extern); } set { Set(AccessSpecifiersFlags.Extern, value); } }
		public bool IsNew { get { return Get(AccessSpecifiersFlags.New); } set { Set(AccessSpecifiersFlags.New, value); } }
		public bool IsOverride { get { return Get(AccessSpecifiersFlags.Override); } set { Set(AccessSpecifiersFlags.Override, value); } }
		public bool IsPartial { get { return Get(AccessSpecifiersFlags.Partial); } set { Set(AccessSpecifiersFlags.Partial, value); } }
		public bool IsReadOnly { get { return Get(AccessSpecifiersFlags.ReadOnly); } set { Set(AccessSpecifiersFlags.ReadOnly, value); } }
		public bool IsSealed { get { return Get(AccessSpecifiersFlags.Sealed); } set { Set(AccessSpecifiersFlags.Sealed, value); } }
		public bool IsStatic { get { return Get(AccessSpecifiersFlags.Static); } set { Set(AccessSpecifiersFlags.Static, value); } }
		public bool IsVirtual { get { return Get(AccessSpecifiersFlags.Virtual); } set { Set(AccessSpecifiersFlags.Virtual, value); } }
		public bool IsVolatile { get { return Get(AccessSpecifiersFlags.Volatile); } set { Set(AccessSpecifiersFlags.Volatile, value); } }
		public bool IsWithEvents { get { return Get(AccessSpecifiersFlags.WithEvents); } set { Set(AccessSpecifiersFlags.WithEvents, value); } }
	}
}
