/*
 * Abstract metadata method node holding a parameter list, a type-parameter list, a cached
 * extension-method state, a bit set of MethodFlags and a weak link to a generic template. Both
 * lists are created on first write access, while the public getters return shared empty
 * collections when a list does not exist yet. Cloning copies the lists, the extension state and
 * the flags, and binary IO writes the same fields. The template link is not serialized and is set
 * during cloning only when KeepAccessSpecifierTemplate is on. IsExtensionMethod uses the stored
 * state, and when that state is unassigned it asks Method.CheckExtensionMethod without storing the
 * answer.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.IO;
	using System.Collections;
	#region LiteMetaDataMethodElement
	[Serializable]
	abstract class LiteMetaDataMethodElement : LiteMetaDataMemberElement, IMethodElement {
		/// <summary>
		/// WriteData stores these values as int, so their numbers are part of the binary format.
		/// </summary>
		enum ExtensionType : int {
			NotAssigned = 0,		// Not checked yet
			IsExtensionMethod = 1,	// Checked
			NotExtensionMethod = 2	// Checked
		};
		LiteParameterElementCollection _ParametersList;
		LiteTypeParameterCollection _TypeParametersList;
		/// <summary>
		/// Weak, so the template can be garbage-collected; once it is, IsActivatedGeneric becomes
		/// false.
		/// </summary>
		WeakReference _GenericTemplate;
		ExtensionType _ExtensionType = ExtensionType.NotAssigned;
		MethodFlags _MethodFlags;
		public LiteMetaDataMethodElement()
			: base() {
		}
		public LiteMetaDataMethodElement(string name)
			: base(name) {
		}
		/// <summary>
		/// Visit order is: base class children, then parameters, then type parameters.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_ParametersList != null) {
				LiteModelUtils.VisitNodeList(_ParametersList, visitor);
			}
			if (_TypeParametersList != null) {
				LiteModelUtils.VisitNodeList(_TypeParametersList, visitor);
			}
		}
		System.Collections.Generic.IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}
		protected override System.Collections.Generic.IEnumerable<IElement> GetAllChildren() {
			foreach (IElement element in GetBaseAllChildren()) yield return element;
			if (_ParametersList != null) {
				foreach (IElement element in _ParametersList) {
					yield return element;
				}
			}
			if (_TypeParametersList != null) {
				foreach (IElement element in _TypeParametersList) {
					yield return element;
				}
			}
		}
		/// <summary>
		/// True only when every bit of flag is set. For example, a flag of 0b0110 checked against
		/// _MethodFlags 0b0100 gives false.
		/// </summary>
		bool FlagIsSet(MethodFlags flag) { return ((_MethodFlags & flag) == flag); }
		/// <summary>
		/// Sets the bits with OR, or clears them by ANDing with the complement; other bits are left
		/// unchanged.
		/// </summary>
		void SetFlagValue(MethodFlags flag, bool value) { _MethodFlags = (MethodFlags)(value ? _MethodFlags | flag : _MethodFlags & (~flag)); }

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteMetaDataMethodElement)) return;
			LiteMetaDataMethodElement sourceMethodElement = (LiteMetaDataMethodElement)source;
			// The setter ignores the value when a template reference already exists, so a target
			// that already has one keeps it.
			if (options.KeepAccessSpecifierTemplate) GenericTemplate = sourceMethodElement;
			_ExtensionType = sourceMethodElement._ExtensionType;
			_MethodFlags = sourceMethodElement._MethodFlags;
			if (sourceMethodElement._ParametersList != null) {
				_ParametersList = sourceMethodElement._ParametersList.DeepClone(options) as LiteParameterElementCollection;
				SetParent(_ParametersList);
			}
			if (sourceMethodElement._TypeParametersList != null) {
				_TypeParametersList = sourceMethodElement._TypeParametersList.DeepClone(options) as LiteTypeParameterCollection;
				SetParent(_TypeParametersList);
			}
		}
		/// <summary>
		/// Field order is: base class data, parameters, type parameters, extension state as int,
		/// flags as int. ReadData reads them in this same order.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _ParametersList);
			LiteElement.Write(writer, _TypeParametersList);
			writer.Write((int)_ExtensionType);
			writer.Write((int)_MethodFlags);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			ReadElements(ref _ParametersList, reader);
			ReadElements(ref _TypeParametersList, reader);
			_ExtensionType = (ExtensionType)reader.ReadInt32();
			_MethodFlags = (MethodFlags)reader.ReadInt32();
		}
		LiteParameterElementCollection ParametersList { get { if (_ParametersList == null) _ParametersList = new LiteParameterElementCollection(); return _ParametersList; } }
		LiteTypeParameterCollection TypeParametersList { get { if (_TypeParametersList == null) _TypeParametersList = new LiteTypeParameterCollection(); return _TypeParametersList; } }

		/// <summary>
		/// Does nothing when the list was never created, so clearing does not allocate an empty
		/// list.
		/// </summary>
		void ClearParameters() {
			if (_ParametersList == null) return;
			_ParametersList.Clear();
		}
		public void AddParameter(LiteMetaDataParameterElement parameter) {
			if (parameter == null) return;
			LiteElementHelper.AddElement(this, ParametersList, parameter);
		}
		/// <summary>
		/// A null or empty collection is ignored before the lazy list is touched, so no list is
		/// allocated for it.
		/// </summary>
		public void AddParameters(LiteParameterElementCollection parameters) {
			if (parameters == null || parameters.Count == 0) return;
			LiteElementHelper.AddElements(this, ParametersList, parameters);
		}
		/// <summary>
		/// Replaces the whole parameter list; a null or empty input leaves it empty. The Parameters
		/// setter passes non-Lite collections through an `as` cast, which yields null and therefore
		/// clears all parameters.
		/// </summary>
		public void SetParameters(LiteParameterElementCollection parameters) {
			ClearParameters();
			AddParameters(parameters);
		}
		public void RemoveParameter(LiteMetaDataParameterElement parameter) {
			LiteElementHelper.RemoveElement(_ParametersList, parameter);
		}
		public void AddTypeParameter(LiteMetaDataTypeParameterElement typeParameter) {
			if (typeParameter == null) return;
			LiteElementHelper.AddElement(this, TypeParametersList, typeParameter);
		}
		public void AddTypeParameters(LiteTypeParameterCollection typeParameters) {
			// Unlike AddParameters, an empty collection is not filtered out, so the list is still
			// created.
			if (typeParameters == null) return;
			LiteElementHelper.AddElements(this, TypeParametersList, typeParameters);
		}
		/// <summary>
		/// Goes through the lazy property, so an empty list is created even when typeParameters is
		/// null.
		/// </summary>
		public void SetTypeParameters(LiteTypeParameterCollection typeParameters) {
			TypeParametersList.Clear();
			AddTypeParameters(typeParameters);
		}
		public void RemoveTypeParameter(LiteMetaDataTypeParameterElement typeParameter) {
			LiteElementHelper.RemoveElement(_TypeParametersList, typeParameter);
		}
		/// <summary>
		/// Searches the parameters first, then the type parameters, and only then hands the call to
		/// the base class.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (LiteElementHelper.Contains(_ParametersList, oldElement))
				LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
			else if (LiteElementHelper.Contains(_TypeParametersList, oldElement))
				LiteElementHelper.Replace(_TypeParametersList, oldElement, newElement);
			else base.ReplaceChild(oldElement, newElement);
		}

		/// <summary>
		/// Stores the answer so that later IsExtensionMethod calls skip the check.
		/// </summary>
		public void SetExtension(bool value) {
			if (value)
				_ExtensionType = ExtensionType.IsExtensionMethod;
			else
				_ExtensionType = ExtensionType.NotExtensionMethod;
		}
		public bool IsExtensionMethod() {
			return IsExtensionMethod(null);
		}
		/// <summary>
		/// Constructors and destructors always give false, before the stored state is looked at.
		/// The default branch covers values outside the enum, such as an unexpected int read by
		/// ReadData.
		/// </summary>
		public bool IsExtensionMethod(ISourceTreeResolver resolver) {
			if (IsConstructor || IsDestructor) return false;
			switch (_ExtensionType) {
				case ExtensionType.NotAssigned:
					return Method.CheckExtensionMethod(resolver, this);
				case ExtensionType.IsExtensionMethod:
					return true;
				case ExtensionType.NotExtensionMethod:
					return false;
				default:
					return Method.CheckExtensionMethod(resolver, this);
			}
		}
		/// <summary>
		/// "_tmain" matches exactly and only in C++. "main" is compared after ToLower, so "Main"
		/// matches, while "_TMAIN" matches neither test.
		/// </summary>
		public bool IsMainProcedure() {
			if(Name == null || Name.Length == 0)
				return false;
			if(ParserServices.IsInCPlusPlus(this) && Name == "_tmain")
				return true;
			if(Name.ToLower() == "main")
				return true;
			return false;
		}
		public bool IsInitializeComponent() {
			return SourceModelUtils.IsInitializeComponent(this);
		}
		public bool IsWebMethod { get { return SourceModelUtils.IsWebMethod(this); } }
		#region IMethodElement Members
		/// <summary>
		/// Returns null and ignores assignments; subclasses can override both.
		/// </summary>
		virtual public ITypeReferenceExpression Type { get { return null; } set { } }

		public IParameterElementCollection Parameters { get { if (_ParametersList == null) return EmptyLiteElements.EmptyIParameterElementCollection; return _ParametersList; } set { SetParameters(value as LiteParameterElementCollection); } }
		public bool HasImplicitVariable { get { return false; } }
		public string Lib { get { return string.Empty; } }
		public string Alias { get { return string.Empty; } }
		public IBaseVariable ImplicitVariable { get { return null; } }
		public ITypeParameterCollection TypeParameters { get { if (_TypeParametersList == null) return EmptyLiteElements.EmptyITypeParameterCollection; return _TypeParametersList; } set { SetTypeParameters(value as LiteTypeParameterCollection); } }
		public IExpressionCollection HandlesExpressions { get { return EmptyLiteElements.EmptyIExpressionCollection; } }
		public IExpressionCollection ImplementsExpressions { get { return EmptyLiteElements.EmptyIExpressionCollection; } }
		/// <summary>
		/// Reads through the lazy property, so asking whether the method is generic creates an
		/// empty type-parameter list when none exists.
		/// </summary>
		public bool IsGeneric { get { return TypeParametersList != null && TypeParametersList.Count > 0; } }
		#endregion
		public override LanguageElementType ElementType { get { return LanguageElementType.Method; } }
		public override int ImageIndex { get { return 30; } }
		public virtual bool IsConstructor { get { return false; } }
		public virtual bool IsDestructor { get { return false; } }
		public virtual bool IsTypeInitializer { get { return false; } }
		public virtual bool IsActivatedGeneric { get { return _GenericTemplate != null && _GenericTemplate.IsAlive; } }
		#region IMethodElement Members
		public bool IsMemberFunctionConst { get { return false; } set { } }
		public override bool IsExplicitInterfaceMember { get { return false; } set { } }
		public virtual MethodTypeEnum MethodType { get { return MethodTypeEnum.Default; } }
		/// <summary>
		/// The getter returns null when no template is set, the target was collected, or the target
		/// is not an IGenericElement. Setting null clears the reference. A non-null value is stored
		/// only when no reference exists, even a dead one, so it must be cleared before a new
		/// template can be set.
		/// </summary>
		public virtual IGenericElement GenericTemplate {
			get { return IsActivatedGeneric ? _GenericTemplate.Target as IGenericElement : null; }
			set {
				if (value == null) {
					_GenericTemplate = null;
					return;
				}
				if (_GenericTemplate == null)
					_GenericTemplate = new WeakReference(value);
			}
		}
		/// <summary>
		/// These three properties each read or write one bit of _MethodFlags, so they survive
		/// cloning and serialization along with the flags.
		/// </summary>
		public bool IsClassOperator { get { return FlagIsSet(MethodFlags.ClassOperator); } set { SetFlagValue(MethodFlags.ClassOperator, value); } }
		public bool IsImplicitCast { get { return FlagIsSet(MethodFlags.ImplicitCast); } set { SetFlagValue(MethodFlags.ImplicitCast, value); } }
		public bool IsExplicitCast { get { return FlagIsSet(MethodFlags.ExplicitCast); } set { SetFlagValue(MethodFlags.ExplicitCast, value); } }
		#endregion
	}
	#endregion
}
