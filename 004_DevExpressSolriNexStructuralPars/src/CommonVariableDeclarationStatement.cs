/*
 * Variable declaration statement that holds a type reference through IHasType. Its four Is
 * overloads return false when no type is set and otherwise forward to that reference, which does
 * the resolving.
 */
using System;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	class CommonVariableDeclarationStatement : CommonElement, IHasType
	{
		public CommonVariableDeclarationStatement(string name, LanguageElementType elementType) : base(name, elementType)
		{
		}
		#region IReferenceExpression Members
		public bool Is(String fullTypeName)
		{
			if (Type == null)
				return false;
			return Type.Is(fullTypeName);
		}

		public bool Is(ITypeElement type)
		{
			if (Type == null)
				return false;
			return Type.Is(type);
		}

		public bool Is(Type type)
		{
			if (Type == null)
				return false;
			return Type.Is(type);
		}

		/// <summary>
		/// Passes the caller's resolver on; the other overloads end up with the one created by
		/// CommonTypeReferenceElement.
		/// </summary>
		public bool Is(ISourceTreeResolver resolver, String fullTypeName)
		{
			if (Type == null)
				return false;
			return Type.Is(resolver, fullTypeName);
		}
        #endregion

        #region IHasType Members

        private CommonTypeReferenceElement _Type;
        public ITypeReferenceExpression Type
        {
            get { return _Type; }
            // Keeps only a CommonTypeReferenceElement. Null or another implementation leaves the
            // type unset, and every Is check then returns false.
            set { _Type = value as CommonTypeReferenceElement; }
        }

        #endregion
}
}
