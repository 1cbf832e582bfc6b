namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A declaration that can carry attributes ([Serializable], &lt;Obsolete&gt;); the attributes
	/// are detail nodes.
	/// </summary>
	public abstract class CodeElement : LanguageElement {
		private LanguageElementCollection _Attributes = new LanguageElementCollection();
		private CommentCollection _Comments = new CommentCollection();
		public LanguageElementCollection Attributes {
			get { return _Attributes; }
		}
		/// <summary>
		/// The comments written at the declaration (before it, or at its end of line).
		/// </summary>
		public CommentCollection Comments {
			get { return _Comments; }
		}
		/// <summary>
		/// The documentation comment among the declaration's comments; null when it has none.
		/// </summary>
		public XmlDocComment DocComment {
			get {
				for(int i = 0; i < _Comments.Count; i++)
					if(_Comments[i] is XmlDocComment)
						return (XmlDocComment)_Comments[i];
				return null;
			}
		}
		/// <summary>
		/// Where the whole block of the declaration starts and ends: its range, widened to the attributes and
		/// comments written at it as far as the parts asked for go.
		/// </summary>
		public override void GetFullBlockCoordinates(out int startLine, out int startOffset, out int endLine, out int endOffset, BlockElements elements) {
			SourceRange block = Range;
			if((elements & BlockElements.Attributes) != 0)
				for(int i = 0; i < _Attributes.Count; i++)
					block = SourceRange.Union(block, _Attributes[i].Range);
			if((elements & BlockElements.Comments) != 0)
				for(int i = 0; i < _Comments.Count; i++)
					block = SourceRange.Union(block, _Comments[i].Range);
			startLine = block.Top.Line;
			startOffset = block.Top.Offset;
			endLine = block.Bottom.Line;
			endOffset = block.Bottom.Offset;
		}
		/// <summary>
		/// The attribute sections ([...], &lt;...&gt;) among the attributes.
		/// </summary>
		public LanguageElementCollection AttributeSections {
			get {
				LanguageElementCollection result = new LanguageElementCollection();
				for(int i = 0; i < _Attributes.Count; i++)
					if(_Attributes[i] is AttributeSection)
						result.Add(_Attributes[i]);
				return result;
			}
		}
		public void AddAttributeSection(AttributeSection section) {
			AddDetailNodeTo(_Attributes, section);
		}
		/// <summary>
		/// Puts the attributes in place of the ones the declaration had.
		/// </summary>
		public void SetAttributes(LanguageElementCollection attributes) {
			for(int i = 0; i < _Attributes.Count; i++)
				RemoveDetailNode(_Attributes[i]);
			_Attributes = new LanguageElementCollection();
			AddDetailNodes(_Attributes, attributes);
		}
		protected override void CopyLists() {
			_Attributes = CopyList(_Attributes);
			_Comments = CopyList(_Comments);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Attributes, oldNode, newNode);
		}
		/// <summary>
		/// A clone keeps lists of its own even where a derived class copies only its own lists:
		/// the attributes are the clone's copies of the detail nodes they were.
		/// </summary>
		public override BaseElement Clone(ElementCloneOptions options) {
			CodeElement clone = (CodeElement)base.Clone(options);
			if(ReferenceEquals(clone._Attributes, _Attributes)) {
				clone._Attributes = new LanguageElementCollection();
				foreach(LanguageElement attribute in _Attributes) {
					int index = DetailNodes.IndexOf(attribute);
					clone._Attributes.Add(index >= 0 && index < clone.DetailNodeCount ? clone.DetailNodes[index] : attribute);
				}
			}
			if(ReferenceEquals(clone._Comments, _Comments))
				clone._Comments = CopyList(_Comments);
			return clone;
		}
	}
	/// <summary>
	/// A declaration with a visibility and modifiers (a type, a member, a variable). An explicit
	/// interface member (void IList.Clear()) is one whose name has a qualifier.
	/// </summary>
	public abstract class AccessSpecifiedElement : CodeElement {
		private AccessSpecifiers _AccessSpecifiers = new AccessSpecifiers();
		private MemberVisibility _Visibility;
		private bool _IsDefaultVisibility;
		private bool _HasDelimitedBlock;
		private Expression _NameQualifier;
		private GenericModifier _GenericModifier;

		public AccessSpecifiers AccessSpecifiers {
			get { return _AccessSpecifiers; }
		}
		public void SetAccessSpecifiers(AccessSpecifiers accessSpecifiers) {
			_AccessSpecifiers = accessSpecifiers ?? new AccessSpecifiers();
		}
		public MemberVisibility Visibility {
			get { return _Visibility; }
			set { _Visibility = value; }
		}
		public void SetVisibility(MemberVisibility visibility) {
			_Visibility = visibility;
		}
		/// <summary>
		/// No visibility is written: the declaration has its language's default one.
		/// </summary>
		/// <summary>
		/// The range of the written visibility keyword; empty when none is written.
		/// </summary>
		public SourceRange VisibilityRange { get; set; }
		/// <summary>
		/// The visibility the declaration has when none is written: public in an interface or an enum, private in
		/// another type, internal outside types.
		/// </summary>
		public MemberVisibility GetDefaultVisibility() {
			if(Parent is Interface || Parent is Enumeration)
				return MemberVisibility.Public;
			if(Parent is TypeDeclaration)
				return MemberVisibility.Private;
			return MemberVisibility.Internal;
		}
		public bool IsDefaultVisibility {
			get { return _IsDefaultVisibility; }
			set { _IsDefaultVisibility = value; }
		}
		/// <summary>
		/// Declared Overloads (Visual Basic).
		/// </summary>
		public bool IsOverloads { get; set; }
		/// <summary>
		/// The body is written between delimiters of its own ({ } or End ...).
		/// </summary>
		public bool HasDelimitedBlock {
			get { return _HasDelimitedBlock; }
			set { _HasDelimitedBlock = value; }
		}
		/// <summary>
		/// The qualifier before the declared name (IList in IList.Clear); not a node.
		/// </summary>
		public Expression NameQualifier {
			get { return _NameQualifier; }
			set { _NameQualifier = value; }
		}
		public bool IsExplicitInterfaceMember {
			get { return _NameQualifier != null; }
		}
		/// <summary>
		/// The type parameters of a generic declaration; a detail node, null when it has none.
		/// </summary>
		public GenericModifier GenericModifier {
			get { return _GenericModifier; }
			set { SetDetail(ref _GenericModifier, value); }
		}
		public bool IsGeneric {
			get { return _GenericModifier != null && _GenericModifier.TypeParameters.Count > 0; }
		}
		/// <summary>
		/// A member of an interface is abstract, as the metadata of a compiled interface marks it.
		/// </summary>
		public bool IsAbstract {
			get { return _AccessSpecifiers.IsAbstract || Parent is Interface && !(this is TypeDeclaration); }
			set { _AccessSpecifiers.IsAbstract = value; }
		}
		public bool IsConst { get { return _AccessSpecifiers.IsConst; } set { _AccessSpecifiers.IsConst = value; } }
		public bool IsConstVolatile { get { return _AccessSpecifiers.IsConstVolatile; } set { _AccessSpecifiers.IsConstVolatile = value; } }
		public bool IsExtern { get { return _AccessSpecifiers.IsExtern; } set { _AccessSpecifiers.IsExtern = value; } }
		public bool IsNew { get { return _AccessSpecifiers.IsNew; } set { _AccessSpecifiers.IsNew = value; } }
		public bool IsOverride { get { return _AccessSpecifiers.IsOverride; } set { _AccessSpecifiers.IsOverride = value; } }
		public bool IsPartial { get { return _AccessSpecifiers.IsPartial; } set { _AccessSpecifiers.IsPartial = value; } }
		public bool IsReadOnly { get { return _AccessSpecifiers.IsReadOnly; } set { _AccessSpecifiers.IsReadOnly = value; } }
		public bool IsSealed { get { return _AccessSpecifiers.IsSealed; } set { _AccessSpecifiers.IsSealed = value; } }
		public bool IsStatic { get { return _AccessSpecifiers.IsStatic; } set { _AccessSpecifiers.IsStatic = value; } }
		public bool IsVirtual { get { return _AccessSpecifiers.IsVirtual; } set { _AccessSpecifiers.IsVirtual = value; } }
		public bool IsVolatile { get { return _AccessSpecifiers.IsVolatile; } set { _AccessSpecifiers.IsVolatile = value; } }
		public bool IsWithEvents { get { return _AccessSpecifiers.IsWithEvents; } set { _AccessSpecifiers.IsWithEvents = value; } }
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_GenericModifier = Replaced(_GenericModifier, oldNode, newNode);
		}
		public override BaseElement Clone(ElementCloneOptions options) {
			AccessSpecifiedElement clone = (AccessSpecifiedElement)base.Clone(options);
			AccessSpecifiers specifiers = new AccessSpecifiers();
			specifiers.Flags = _AccessSpecifiers.Flags;
			clone._AccessSpecifiers = specifiers;
			return clone;
		}
	}
}
