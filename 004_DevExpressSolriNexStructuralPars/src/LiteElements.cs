/*
 * Defines lightweight syntax-tree nodes for local variable declarations and their initialized,
 * implicit and query forms, for lambda parameters without a type, for handler statements and for
 * assignment statements. Each node owns its child expressions: every setter stores the child and
 * calls SetParent on it, and Accept, GetAllChildren, ReplaceChild, CloneDataFrom and the binary
 * ReadData/WriteData pair walk these child fields. Clone creates an empty instance of the exact
 * class and fills it through CloneDataFrom, which runs the base chain first and then copies the
 * class's own fields. ReadData must read fields in exactly the order WriteData writes them, and a
 * derived class appends its fields after the base's.
 */
using System;
using System.Security.Permissions;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using DevExpress.SolriNex.Core;
using DevExpress.Refactor.Core;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	#region LiteVariableDeclarationStatement
	/// <summary>
	/// Local declaration node holding a name, a flag set, a type reference, a modifier collection,
	/// a name qualifier, an iteration expression and three plain booleans. IsLocal is fixed true
	/// and IsField and IsParameter false, while the virtual IsConst, Expression, IsBitField,
	/// BitFieldSize and IsVolatile default to false or null so subclasses can override them.
	/// </summary>
	[Serializable]
	class LiteVariableDeclarationStatement : LiteStatement, IVariableDeclarationStatement, IHasArrayNameModifier {
		string _Name;
		/// <summary>
		/// Bit set behind IsImplicit and IsReturnedValue; each property reads or toggles only its
		/// own bit, and the whole set is serialized as a single byte.
		/// </summary>
		LocalDeclarationFlags _DeclarationFlags;
		LiteTypeReferenceExpression _Type;
		/// <summary>
		/// Stays null until AddModifier or the Modifiers getter creates it, which is why every
		/// other member null-checks it before use.
		/// </summary>
		IElementCollection _Modifiers;
		LiteExpression _NameQualifier;
		LiteExpression _IterationExpression;
		/// <summary>
		/// These three booleans are plain flags with no effect on the children; CloneDataFrom
		/// copies them and the stream holds them after all child nodes.
		/// </summary>
		bool _IsTypeDef;
		bool _IsObjectCreationInit;
		bool _IsFixedSizeBuffer;

		public LiteVariableDeclarationStatement() {
		}

		/// <summary>
		/// The type goes through SetType so it is reparented; with a null type every Is overload
		/// returns false.
		/// </summary>
		public LiteVariableDeclarationStatement(string name, LiteTypeReferenceExpression type) {
			_Name = name;
			SetType(type);
		}

		/// <summary>
		/// Visits in the same order GetAllChildren yields: type, name qualifier, then each
		/// modifier. When IsObjectCreationInit is set the type is skipped here and in
		/// GetAllChildren, although cloning, serialization and ReplaceChild still handle it.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			if(_Type != null && !IsObjectCreationInit)
				visitor.Visit(_Type);
			if(_NameQualifier != null)
				visitor.Visit(_NameQualifier);
			if(_Modifiers != null)
				LiteModelUtils.VisitNodeList(_Modifiers, visitor);
		}

		/// <summary>
		/// Lazy iterator: nothing runs until enumeration, so the fields and IsObjectCreationInit
		/// are read at that time, not when the method is called.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_Type != null && !IsObjectCreationInit)
				yield return _Type;
			if(_NameQualifier != null)
				yield return _NameQualifier;
			if(_Modifiers != null) {
				foreach(IElement modifier in _Modifiers) {
					yield return modifier;
				}
			}
		}

		/// <summary>
		/// Every path that assigns the type comes through here, so the stored type always has this
		/// node as parent; null simply clears the field.
		/// </summary>
		protected void SetType(LiteTypeReferenceExpression type) {
			_Type = type;
			if(_Type != null)
				_Type.SetParent(this);
		}

		/// <summary>
		/// A null modifier is ignored, and the collection is created only on the first real add, so
		/// a declaration without modifiers keeps _Modifiers null.
		/// </summary>
		protected void AddModifier(LiteElement modifier) {
			if(modifier == null)
				return;
			if(_Modifiers == null)
				_Modifiers = new LiteElementCollection();
			LiteElementHelper.AddElement(this, _Modifiers, modifier);
		}

		/// <summary>
		/// Goes through the Modifiers property so the collection exists before adding; the given
		/// elements are appended to any already present rather than replacing them.
		/// </summary>
		public void SetModifiers(IElementCollection modifiers) {
			if(modifiers == null)
				return;
			LiteElementHelper.AddElements(this, Modifiers, modifiers);
		}
		/// <summary>
		/// Same pattern as SetType: store, then reparent when not null.
		/// </summary>
		protected void SetIterationExpression(LiteExpression iteration) {
			_IterationExpression = iteration;
			if(_IterationExpression != null)
				_IterationExpression.SetParent(this);
		}

		/// <summary>
		/// Returns early when the source is null or not a variable declaration; in the second case
		/// only the base data is copied. Child nodes are cloned with the same options and
		/// reparented to this node through the setters. _DeclarationFlags is copied as is and
		/// _IterationExpression is cloned like the other child nodes.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteVariableDeclarationStatement))
				return;
			LiteVariableDeclarationStatement instance = (LiteVariableDeclarationStatement)source;
			_Name = instance.Name;
			_DeclarationFlags = instance._DeclarationFlags;
			if(instance._Type != null)
				SetType(instance._Type.Clone(options) as LiteTypeReferenceExpression);
			if(instance._NameQualifier != null)
				SetNameQualifier(instance._NameQualifier.Clone(options) as LiteExpression);
			if(instance._IterationExpression != null)
				SetIterationExpression(instance._IterationExpression.Clone(options) as LiteExpression);
			// An empty source collection is skipped, so the copy keeps _Modifiers null instead of
			// holding an empty collection; a nonempty one is appended through SetModifiers.
			if(instance._Modifiers != null)
				if(instance._Modifiers.Count != 0)
					SetModifiers(instance._Modifiers.DeepClone());
			_IsTypeDef = instance._IsTypeDef;
			_IsObjectCreationInit = instance._IsObjectCreationInit;
			_IsFixedSizeBuffer = instance._IsFixedSizeBuffer;
		}

		protected void SetNameQualifier(LiteExpression expression) {
			_NameQualifier = expression;
			if(_NameQualifier == null)
				return;
			_NameQualifier.SetParent(this);
		}

		/// <summary>
		/// Type and name qualifier are tested as alternatives, but the modifier test runs in either
		/// case. A replacement that does not match the field's type is stored as null through the
		/// as cast.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Type == oldElement)
				SetType(newElement as LiteTypeReferenceExpression);
			else if(_NameQualifier == oldElement)
				SetNameQualifier(newElement as LiteExpression);
			if(LiteElementHelper.Contains(_Modifiers, oldElement))
				LiteElementHelper.Replace(_Modifiers, oldElement, newElement);
		}

		#region ISerializable implementation
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Each class overrides Clone to create an instance of itself; the base copy in
			// CloneDataFrom then fills every level of the hierarchy.
			LiteVariableDeclarationStatement result = new LiteVariableDeclarationStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Reads base data, the flag byte, type, modifiers, name qualifier, iteration expression,
		/// then IsTypeDef, IsObjectCreationInit and IsFixedSizeBuffer. Changing this order without
		/// WriteData misreads every later field, including all subclass data. A null result from
		/// Read passes through the casts and the setters store null.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_DeclarationFlags = (LocalDeclarationFlags)reader.ReadByte();
			SetType((LiteTypeReferenceExpression)LiteElement.Read(reader, FirstSourceFile));
			this.ReadElements<IElementCollection>(ref _Modifiers, reader, FirstSourceFile);
			SetNameQualifier((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			SetIterationExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			_IsTypeDef = reader.ReadBoolean();
			_IsObjectCreationInit = reader.ReadBoolean();
			_IsFixedSizeBuffer = reader.ReadBoolean();
		}

		/// <summary>
		/// Writes the same sequence ReadData reads, base data first so that derived classes can
		/// append their own fields after it.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write((byte)_DeclarationFlags);
			LiteElement.Write(writer, _Type);
			LiteElement.Write(writer, _Modifiers);
			LiteElement.Write(writer, _NameQualifier);
			LiteElement.Write(writer, _IterationExpression);
			writer.Write(_IsTypeDef);
			writer.Write(_IsObjectCreationInit);
			writer.Write(_IsFixedSizeBuffer);
		}
		#endregion

		#region IExpression Members
		/// <summary>
		/// Each Is overload delegates to the type reference and returns false when none is set, as
		/// for an implicit variable built without a type.
		/// </summary>
		public bool Is(string fullTypeName) {
			if(Type == null)
				return false;
			return Type.Is(fullTypeName);
		}
		public bool Is(ITypeElement type) {
			if(Type == null)
				return false;
			return Type.Is(type);
		}
		public bool Is(Type type) {
			if(Type == null)
				return false;
			return Type.Is(type);
		}
		public bool Is(ISourceTreeResolver resolver, string fullTypeName) {
			if(Type == null)
				return false;
			return Type.Is(resolver, fullTypeName);
		}
		#endregion
		#region IVariableDeclaration
		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}
		public override LanguageElementType ElementType {
			get {
				return LanguageElementType.VariableDeclarationStatement;
			}
		}
		public override int ImageIndex {
			get {
				return (int)CodeImage.Dim;
			}
		}
		#endregion
		#region IImplicitVariable Members
		/// <summary>
		/// Read-only here; the type changes only through SetType so the parent link stays
		/// consistent.
		/// </summary>
		public ITypeReferenceExpression Type {
			get { return _Type; }
		}
		/// <summary>
		/// Reading this property creates an empty collection on first access, so after a read
		/// _Modifiers is non-null and Accept and GetAllChildren iterate it even when it is empty.
		/// </summary>
		public IElementCollection Modifiers {
			get {
				if(_Modifiers == null)
					_Modifiers = new LiteElementCollection();
				return _Modifiers;
			}
		}
		#endregion
		#region IHasArrayNameModifier Members
		/// <summary>
		/// Returns the same lazily created collection as the public Modifiers property.
		/// </summary>
		ICollection IHasArrayNameModifier.Modifiers {
			get {
				if(_Modifiers == null)
					_Modifiers = new LiteElementCollection();
				return _Modifiers;
			}
		}
		#endregion
		public virtual bool IsConst { get { return false; } }
		public virtual IExpression Expression { get { return null; } }
		#region ILocalDeclaration Members
		/// <summary>
		/// The getter is true only when every bit of Implicit is set. Example: with both Implicit
		/// and Return set, assigning false clears Implicit with the complement mask and leaves
		/// Return, so IsReturnedValue still reads true.
		/// </summary>
		public bool IsImplicit {
			get { return (_DeclarationFlags & LocalDeclarationFlags.Implicit) == LocalDeclarationFlags.Implicit; }
			set {
				if(value)
					_DeclarationFlags |= LocalDeclarationFlags.Implicit;
				else
					_DeclarationFlags &= ~LocalDeclarationFlags.Implicit;
			}
		}
		public bool IsReturnedValue {
			get { return (_DeclarationFlags & LocalDeclarationFlags.Return) == LocalDeclarationFlags.Return; }
			set {
				if(value)
					_DeclarationFlags |= LocalDeclarationFlags.Return;
				else
					_DeclarationFlags &= ~LocalDeclarationFlags.Return;
			}
		}
		public bool IsLocal {
			get { return true; }
		}
		public bool IsField {
			get { return false; }
		}
		public bool IsParameter {
			get { return false; }
		}
		public bool IsTypeDef {
			get { return _IsTypeDef; }
			set { _IsTypeDef = value; }
		}
		public bool IsObjectCreationInit {
			get { return _IsObjectCreationInit; }
			set { _IsObjectCreationInit = value; }
		}
		#endregion
		#region IVBLocalDeclaration Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsAspxTag { get { return false; } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsRunAtServer { get { return false; } }
		public bool IsFixedSizeBuffer {
			get { return _IsFixedSizeBuffer; }
			set { _IsFixedSizeBuffer = value; }
		}
		#endregion
		#region IBitField implementation
		public virtual bool IsBitField { get { return false; } }
		public virtual IExpression BitFieldSize { get { return null; } }
		#endregion
		#region IVolatileField implementation
		public virtual bool IsVolatile { get { return false; } }
		#endregion
		#region IHasNameQualifier Members
		public IExpression NameQualifier {
			get { return null; }
			set {
				SetNameQualifier(value as LiteExpression);
			}
		}
		#endregion
		#region IHasIterationExpression Members
		/// <summary>
		/// Derived from IterationExpression alone; there is no separate flag to keep in sync.
		/// </summary>
		public bool HasIterationExpression {
			get { return IterationExpression != null; }
		}
		/// <summary>
		/// A value that is not a LiteExpression is stored as null through the as cast.
		/// </summary>
		public IExpression IterationExpression {
			get { return _IterationExpression; }
			set {
				SetIterationExpression(value as LiteExpression);
			}
		}
		#endregion
	}
	#endregion
	#region LiteInitializedVariableStatement
	/// <summary>
	/// Declaration with an initializer; the initializer is handled after all base children in
	/// visiting, enumeration, cloning and serialization.
	/// </summary>
	[Serializable]
	class LiteInitializedVariableStatement : LiteVariableDeclarationStatement {
		LiteExpression _Expression;

		public LiteInitializedVariableStatement() {
		}

		/// <summary>
		/// The type may be null, which the implicit variable constructors rely on.
		/// </summary>
		public LiteInitializedVariableStatement(string name, LiteTypeReferenceExpression type, LiteExpression expression)
			: base(name, type) {
			SetExpression(expression);
		}

		protected void SetExpression(LiteExpression expression) {
			_Expression = expression;
			if(_Expression == null)
				return;
			_Expression.SetParent(this);
		}

		/// <summary>
		/// The base copy runs first, so the initializer is cloned only after name, type, modifiers
		/// and flags are in place.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteInitializedVariableStatement))
				return;
			LiteInitializedVariableStatement instance = (LiteInitializedVariableStatement)source;
			if(instance._Expression != null)
				SetExpression(instance._Expression.Clone(options) as LiteExpression);
		}

		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(_Expression != null)
				visitor.Visit(_Expression);
		}

		/// <summary>
		/// Lets the iterator below reach base.GetAllChildren through an ordinary method rather than
		/// using base inside the iterator block.
		/// </summary>
		IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}

		/// <summary>
		/// Base children first, then the initializer, in the same order Accept visits them.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach(IElement elt in GetBaseAllChildren())
				yield return elt;
			if(_Expression != null)
				yield return _Expression;
		}

		#region ISerializable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteInitializedVariableStatement result = new LiteInitializedVariableStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// The initializer is checked here; anything else is passed to the base, which handles
		/// type, qualifier and modifiers.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Expression == oldElement)
				SetExpression(newElement as LiteExpression);
			else
				base.ReplaceChild(oldElement, newElement);
		}
		/// <summary>
		/// The initializer is the last field, read after everything the base reads, matching
		/// WriteData.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Expression);
		}
		#endregion
		#region IVariableDeclaration Members
		/// <summary>
		/// Replaces the base's null with the stored initializer.
		/// </summary>
		public override IExpression Expression { get { return _Expression; } }
		public override LanguageElementType ElementType {
			get {
				return LanguageElementType.InitializedVariableStatement;
			}
		}
		#endregion
	}
	#endregion
	#region LiteImplicitVariableStatement
	/// <summary>
	/// Implicit variable node with no fields of its own, so its clone data and stream layout equal
	/// its parent's and only ElementType differs.
	/// </summary>
	[Serializable]
	class LiteImplicitVariableStatement : LiteInitializedVariableStatement, IImplicitVariable {
		public LiteImplicitVariableStatement() {
		}
		/// <summary>
		/// Chains to the two-argument form with a null initializer, which in turn passes a null
		/// type.
		/// </summary>
		public LiteImplicitVariableStatement(string name) : this(name, null) { }
		public LiteImplicitVariableStatement(string name, LiteExpression expression) : base(name, null, expression) { }
		public LiteImplicitVariableStatement(string name, LiteTypeReferenceExpression type, LiteExpression expression)
			: base(name, type, expression) {
		}

		/// <summary>
		/// After the base copy, Name is assigned again from the source through the Name property
		/// when the source is also an implicit variable.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(source is LiteImplicitVariableStatement)
				Name = source.Name;
		}

		#region ISerializable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteImplicitVariableStatement result = new LiteImplicitVariableStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Only calls base, so the serialized layout is exactly that of
		/// LiteInitializedVariableStatement.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		#endregion
		#region IVariableDeclaration Members
		public override LanguageElementType ElementType {
			get {
				return LanguageElementType.ImplicitVariable;
			}
		}
		#endregion
	}
	#endregion
	#region LiteLambdaImplicitlyTypedParam
	/// <summary>
	/// Parameter node for a lambda parameter with no type; it adds no fields and differs from its
	/// base only in Clone and ElementType.
	/// </summary>
	[Serializable]
	class LiteLambdaImplicitlyTypedParam : LiteParameterElement, ILambdaImplicitlyTypedParam {
		public LiteLambdaImplicitlyTypedParam() {
		}

		/// <summary>
		/// Passes null as the second argument of the base constructor.
		/// </summary>
		public LiteLambdaImplicitlyTypedParam(string name)
			: base(name, null) {
		}
		#region ISerializable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteLambdaImplicitlyTypedParam result = new LiteLambdaImplicitlyTypedParam();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		#endregion
		#region ILambdaImplicitlyTypedParam Members
		public override LanguageElementType ElementType {
			get {
				return LanguageElementType.LambdaImplicitlyTypedParam;
			}
		}
		#endregion
	}
	#endregion

	#region LiteQueryIdent
	/// <summary>
	/// Query identifier node reusing the initialized declaration's fields unchanged.
	/// </summary>
	[Serializable]
	class LiteQueryIdent : LiteInitializedVariableStatement, IQueryIdent {
		public LiteQueryIdent() {
		}

		/// <summary>
		/// The argument order differs from the base: type comes first here, while the base takes
		/// name, then type.
		/// </summary>
		public LiteQueryIdent(LiteTypeReferenceExpression type, string name, LiteExpression expression)
			: base(name, type, expression) {
		}

		#region ISerializable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteQueryIdent result = new LiteQueryIdent();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		#endregion
		#region IVariableDeclaration Members
		public override LanguageElementType ElementType {
			get {
				return LanguageElementType.QueryIdent;
			}
		}
		#endregion
	}
	#endregion
	#region LiteHandlerStatement
	/// <summary>
	/// Abstract base for handler statements holding an event expression and an address-of
	/// expression, both owned as children.
	/// </summary>
	[Serializable]
	abstract class LiteHandlerStatement : LiteStatement, IHandlerStatement {
		LiteExpression _Expression;
		LiteExpression _AddressOfExpression;
		protected LiteHandlerStatement() { }
		public LiteHandlerStatement(LiteExpression expression, LiteExpression addressOfExpression) {
			SetExpression(expression);
			SetAddressOfExpression(addressOfExpression);
		}
		#region ILanguageElement Members
		/// <summary>
		/// Checks the event expression first and returns at the first match; an element matching
		/// neither field leaves the node unchanged.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_Expression == oldElement) {
				SetExpression(newElement as LiteExpression);
				return;
			}
			if(_AddressOfExpression == oldElement) {
				SetAddressOfExpression(newElement as LiteExpression);
				return;
			}
		}
		#endregion
		/// <summary>
		/// Expression before address-of expression, the same order used by GetAllChildren, cloning
		/// and serialization.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			if(_Expression != null)
				visitor.Visit(_Expression);
			if(_AddressOfExpression != null)
				visitor.Visit(_AddressOfExpression);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_Expression != null) yield
				return _Expression;
			if(_AddressOfExpression != null) yield
				return _AddressOfExpression;
		}

		protected void SetExpression(LiteExpression expression) {
			_Expression = expression;
			if(_Expression != null)
				_Expression.SetParent(this);
		}

		protected void SetAddressOfExpression(LiteExpression expression) {
			_AddressOfExpression = expression;
			if(_AddressOfExpression != null)
				_AddressOfExpression.SetParent(this);
		}
		/// <summary>
		/// Like the variable declaration, the base data is copied, then the two expressions.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteHandlerStatement))
				return;
			LiteHandlerStatement instance = (LiteHandlerStatement)source;
			if(instance._Expression != null)
				SetExpression(instance._Expression.Clone(options) as LiteExpression);
			if(instance._AddressOfExpression != null)
				SetAddressOfExpression(instance._AddressOfExpression.Clone(options) as LiteExpression);
		}
		#region ISerializable Members
		/// <summary>
		/// Expression then address-of expression after the base data; WriteData must keep the same
		/// order.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			SetAddressOfExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Expression);
			LiteElement.Write(writer, _AddressOfExpression);
		}
		#endregion
		#region IHandlerStatement Members
		public IExpression Expression { get { return _Expression; } }
		public virtual IExpression AddressExpression { get { return _AddressOfExpression; } }
		#endregion
	}
	#endregion
	#region LiteAddHandlerStatement
	/// <summary>
	/// Add-handler statement with no fields of its own; only Clone, ElementType and ImageIndex are
	/// specific to it.
	/// </summary>
	[Serializable]
	class LiteAddHandlerStatement : LiteHandlerStatement, IAddHandlerStatement {
		public LiteAddHandlerStatement() { }
		public LiteAddHandlerStatement(LiteExpression expression, LiteExpression addressOfExpression) : base(expression, addressOfExpression) { }
		#region ISerializable Members
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteAddHandlerStatement result = new LiteAddHandlerStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		#endregion
		#region IHandlerStatement Members
		public override LanguageElementType ElementType {
			get {
				return LanguageElementType.AddHandlerStatement;
			}
		}
		public override int ImageIndex {
			get { return (int)CodeImage.AddHandler; }
		}
		#endregion
	}
	#endregion
	#region LiteAssignmentStatement
	/// <summary>
	/// Assignment node holding a left side, an operator and the assigned expression.
	/// </summary>
	[Serializable]
	class LiteAssignmentStatement : LiteStatement, IAssignmentStatement {
		LiteExpression _LeftSide;
		AssignmentOperatorType _AssignmentOperator;
		LiteExpression _Expression;

		public LiteAssignmentStatement() {
		}
		/// <summary>
		/// Both sides are reparented through their setters; the operator is a plain value.
		/// </summary>
		public LiteAssignmentStatement(LiteExpression leftSide, AssignmentOperatorType assignmentOperator, LiteExpression expression) {
			SetLeftSide(leftSide);
			_AssignmentOperator = assignmentOperator;
			SetExpression(expression);
		}
		#region ILanguageElement Members
		/// <summary>
		/// Checks the left side first and returns at the first match; nothing changes when neither
		/// side matches.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_LeftSide == oldElement) {
				SetLeftSide(newElement as LiteExpression);
				return;
			}
			if(_Expression == oldElement) {
				SetExpression(newElement as LiteExpression);
				return;
			}
		}
		#endregion
		protected override void Accept(IElementVisitor visitor) {
			if(_LeftSide != null)
				visitor.Visit(_LeftSide);
			if(_Expression != null)
				visitor.Visit(_Expression);
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			if(_LeftSide != null) yield
				return _LeftSide;
			if(_Expression != null) yield
				return _Expression;
		}

		protected void SetLeftSide(LiteExpression expression) {
			_LeftSide = expression;
			if(_LeftSide != null)
				_LeftSide.SetParent(this);
		}

		protected void SetExpression(LiteExpression expression) {
			_Expression = expression;
			if(_Expression != null)
				_Expression.SetParent(this);
		}
		/// <summary>
		/// The operator is copied between the two cloned sides; a side whose clone is not a
		/// LiteExpression ends up null.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteAssignmentStatement))
				return;
			LiteAssignmentStatement instance = (LiteAssignmentStatement)source;
			if(instance._LeftSide != null)
				SetLeftSide(instance._LeftSide.Clone(options) as LiteExpression);
			_AssignmentOperator = instance._AssignmentOperator;
			if(instance._Expression != null)
				SetExpression(instance._Expression.Clone(options) as LiteExpression);
		}
		#region ISerializable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteAssignmentStatement result = new LiteAssignmentStatement();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Left side, operator byte, then expression, mirroring WriteData; the operator is stored
		/// as a single byte between the two child nodes.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetLeftSide((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
			_AssignmentOperator = (AssignmentOperatorType)reader.ReadByte();
			SetExpression((LiteExpression)LiteElement.Read(reader, FirstSourceFile));
		}

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _LeftSide);
			writer.Write((byte)_AssignmentOperator);
			LiteElement.Write(writer, _Expression);
		}
		#endregion
		#region IAssignmentStatement Members
		public override LanguageElementType ElementType {
			get {
				return LanguageElementType.AssignmentStatement;
			}
		}
		public override int ImageIndex {
			get { return (int)CodeImage.Assignment; }
		}
		public IExpression LeftSide { get { return _LeftSide; } }
		/// <summary>
		/// Virtual, while LeftSide and Expression are not.
		/// </summary>
		public virtual AssignmentOperatorType AssignmentOperator { get { return _AssignmentOperator; } }
		public IExpression Expression { get { return _Expression; } }
		#endregion
	}
	#endregion
}
