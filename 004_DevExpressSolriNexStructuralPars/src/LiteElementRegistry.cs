using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Maps each lite element class to the LiteElementType byte it is written under, and back, so
	/// an element read from a cache is made as the class it was written from. A class answers to
	/// the kind of its name without the Lite prefix (LiteFieldElement is FieldElement); the
	/// classes are found in this assembly once, on first use.
	/// </summary>
	internal static class LiteElementRegistry {
		static readonly Dictionary<Type, LiteElementType> _KindsByClass = new Dictionary<Type, LiteElementType>();
		static readonly Dictionary<LiteElementType, Type> _ClassesByKind = new Dictionary<LiteElementType, Type>();

		static LiteElementRegistry() {
			foreach(Type type in GetAssemblyTypes()) {
				if(type == null || type.IsAbstract || !typeof(LiteElement).IsAssignableFrom(type))
					continue;
				LiteElementType kind;
				if(!TryGetKind(type.Name, out kind))
					continue;
				_KindsByClass[type] = kind;
				_ClassesByKind[kind] = type;
			}
		}
		/// <summary>
		/// The types of this assembly; where some cannot be loaded (a host assembly missing), the
		/// others.
		/// </summary>
		static Type[] GetAssemblyTypes() {
			try {
				return typeof(LiteElement).Assembly.GetTypes();
			} catch(System.Reflection.ReflectionTypeLoadException e) {
				return e.Types;
			}
		}
		static bool TryGetKind(string className, out LiteElementType kind) {
			const string prefix = "Lite";
			if(className.StartsWith(prefix) && Enum.TryParse(className.Substring(prefix.Length), out kind) && kind != LiteElementType.None)
				return true;
			return Enum.TryParse(className, out kind) && kind != LiteElementType.None;
		}
		/// <summary>
		/// The kind an element is written under; a class without a kind of its own cannot be
		/// written (KeyNotFoundException).
		/// </summary>
		public static LiteElementType GetElementType(LiteElement element) {
			return _KindsByClass[element.GetType()];
		}
		/// <summary>
		/// An empty element of the kind, to be filled by its ReadData.
		/// </summary>
		public static LiteElement CreateInstance(LiteElementType elementType) {
			return (LiteElement)Activator.CreateInstance(_ClassesByKind[elementType], true);
		}
	}
}
