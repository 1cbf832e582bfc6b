/*
 * Models namespace imports and their alias form as elements holding an optional plain name, an
 * optional name expression and an optional second expression. Both expressions are attached
 * through SetNameExpression and SetExpression, which make this element their parent. Visiting,
 * child enumeration, cloning, binary persistence and replacement all go through those two slots in
 * the same order: name expression, then expression. LiteAliasReference reuses all of this and
 * differs only in reporting IsAlias as true and in cloning to its own type.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
	using System.ComponentModel;
	using System.CodeDom.Compiler;
	using System.Collections.Generic;

	/// <summary>
	/// Summary description for LiteNamespaceReference.
	/// </summary>
	[Serializable]
	class LiteNamespaceReference: LiteSolidElement, INamespaceReference
	{
		private string _Name;
		private LiteElementReferenceExpression _NameExpression;
		private LiteExpression _Expression;
		
		public LiteNamespaceReference()
		{			
		}
		
		/// <summary>
		/// Builds a reference from a plain name; Name returns this string only while no name
		/// expression is set.
		/// </summary>
		public LiteNamespaceReference(string name, LiteExpression expression) {
			_Name = name;
			SetExpression(expression);
		}
		
		public LiteNamespaceReference(LiteElementReferenceExpression nameExpression, LiteExpression expression) {
			SetNameExpression(nameExpression);
			SetExpression(expression);
		}
		
		protected override void Accept(IElementVisitor visitor) {
			if(_NameExpression != null)
				visitor.Visit(_NameExpression);
			if(_Expression != null)
				visitor.Visit(_Expression);
		}
		
		protected override IEnumerable<IElement> GetAllChildren() {
			if(_NameExpression != null)
				yield return _NameExpression;
			if(_Expression != null)
				yield return _Expression;
		}
		
		protected void SetNameExpression(LiteElementReferenceExpression expression) {
			_NameExpression = expression;
			if(_NameExpression != null)
				_NameExpression.SetParent(this);
		}
		
		protected void SetExpression(LiteExpression expression) { 
			_Expression = expression; 
			if(_Expression != null)
				_Expression.SetParent(this);
		}
		
		/// <summary>
		/// Base data comes first, and a source that is not a LiteNamespaceReference copies nothing
		/// more. Each expression is cloned rather than shared, and a clone of an unexpected type
		/// becomes null through the cast.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) { 
			if(source == null)
				return;
			base.CloneDataFrom (source, options);
			if(!(source is LiteNamespaceReference))
				return;
			LiteNamespaceReference casted = (LiteNamespaceReference)source;
			_Name = casted._Name;
			if(casted._NameExpression != null)
				SetNameExpression(casted._NameExpression.Clone(options) as LiteElementReferenceExpression);
			if(casted._Expression != null)
				SetExpression(casted._Expression.Clone(options) as LiteExpression);
		}
		
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData (writer);
			Write(writer, _NameExpression);
			Write(writer, _Expression);
		}
		
		/// <summary>
		/// Reads in the same order WriteData writes, the name expression and then the expression,
		/// so changing either side alone breaks existing streams.
		/// </summary>
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData (reader);
			SetNameExpression((LiteElementReferenceExpression)Read(reader, FirstSourceFile));
			SetExpression((LiteExpression)Read(reader, FirstSourceFile));
		}
		
		/// <summary>
		/// A replacement of the wrong type leaves the slot null through the cast. An element
		/// matching neither slot is ignored and never reaches the base class.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if(_NameExpression == oldElement)
				SetNameExpression(newElement as LiteElementReferenceExpression);
			else if(_Expression == oldElement)
				SetExpression(newElement as LiteExpression);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteNamespaceReference clone = new LiteNamespaceReference();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		public virtual bool IsAlias { get { return false; } }
		public virtual IExpression NameExpression { get { return _NameExpression;} }
		public virtual IExpression Expression { get { return _Expression;} }
		
		/// <summary>
		/// The name expression's name wins over the stored string, so the setter has no visible
		/// effect while a name expression exists.
		/// </summary>
		public override string Name { 
			get { 
				if(_NameExpression != null)
					return _NameExpression.Name;
				return _Name; 
			}
			set { _Name = value; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NamespaceReference; }
		}
		public override int ImageIndex {
			get { return 53; }
		}
	}

	/// <summary>
	/// Summary description for LiteAliasReference.
	/// </summary>
	[Serializable]
	class LiteAliasReference: LiteNamespaceReference
	{
		public LiteAliasReference()
		{			
		}
		
		public LiteAliasReference(LiteElementReferenceExpression nameExpression, LiteExpression expression) : base(nameExpression, expression) {
		}
		
		/// <summary>
		/// Creates a LiteAliasReference so the clone keeps IsAlias true; the inherited
		/// CloneDataFrom copies the fields because the source is also a LiteNamespaceReference.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteAliasReference clone = new LiteAliasReference();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData (writer);
		}
		
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData (reader);
		}
		
		public override bool IsAlias { get { return true; } }
	}
}
