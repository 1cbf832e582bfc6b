/*
 * Minimal serializable element that holds only a name, an element type, a parent and a list of
 * children. The explicitly implemented IElement members ignore that state and return fixed values:
 * null, empty strings or ranges, false, -1 or the shared empty collection. Such elements can form
 * a tree, but they report no files, ranges, declarations or relatives beyond Parent and Children.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal class CommonElement : IElement, IElementModifier {
		private string _Name;
		private LanguageElementType _ElementType;
		private IElement _Parent;
		/// <summary>
		/// Created per instance, so Children is never null.
		/// </summary>
		private IElementCollection _Children = new IElementCollection();
		public CommonElement(string name, LanguageElementType elementType) {
			_Name = name;
			_ElementType = elementType;
		}
		public void ReplaceChild(IElement oldNode, IElement newNode) {
		}
		/// <summary>
		/// Null is ignored here, so only the Parent setter can clear the parent.
		/// </summary>
		public void SetParent(IElement parent) {
			if (parent != null)
				_Parent = parent;
		}
		public void SetName(string name) {
			_Name = name;
		}
		void IElementModifier.InsertChild(int index, IElement child) {
		}
		public void SetFakeNode(bool isFakeNode) {
		}
		public IElement Parent {
			get { return _Parent; }
			set { _Parent = value; }
		}
		public IElementCollection Children {
			get { return _Children; }
		}
        /// <summary>
        /// Enumerates lazily over the same collection, so items added before enumeration starts are
        /// included.
        /// </summary>
        public IEnumerable<IElement> AllChildren {
            get { foreach (IElement element in _Children) yield return element; }
        }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool IsTypeDeclaration {
			get { return false; }
		}
		public LanguageElementType ElementType {
			get { return _ElementType; }
			set { _ElementType = value; }
		}
		/// <summary>
		/// Name may hold null; neither this setter nor SetName checks the value.
		/// </summary>
		public string Name {
			get { return _Name; }
			set { _Name = value; }
		}
		void IElement.Accept(IElementVisitor visitor) {
		}
		IElement IElement.Clone() {
			return null;
		}
		IElement IElement.Clone(ElementCloneOptions options) {
			return null;
		}
		IElementCollection IElement.FindAllReferences() {
			return null;
		}
		IElementCollection IElement.FindAllReferences(IElement scope) {
			return null;
		}
		IElement IElement.FindChildByName(string name) {
			return null;
		}
		IElement IElement.GetDeclaration() {
			return null;
		}
		IElement IElement.GetDeclaration(bool restore) {
			return null;
		}
		IElement IElement.GetParent(LanguageElementType type, params LanguageElementType[] types) {
			return null;
		}
		IElement IElement.GetParentStatementOrVariable() {
			return null;
		}
		bool IElement.IsParentedBy(IElement element) {
			return false;
		}
		LanguageElement IElement.ToLanguageElement() {
			return null;
		}
		IAssemblyModel IElement.AssemblyModel {
			get { return null; }
		}
		/// <summary>
		/// Returns the shared empty collection rather than Children, so code that walks
		/// CodeChildren sees no children.
		/// </summary>
		IElementCollection IElement.CodeChildren {
			get { return IElementCollection.Empty; }
		}
		ISourceFileCollection IElement.Files {
			get { return null; }
		}
		/// <summary>
		/// Checks that require a file, such as the FirstFile tests in
		/// AliasDeclarationSearcher.DeclarationsMatch, reject any element that returns null here.
		/// </summary>
		ISourceFile IElement.FirstFile {
			get { return null; }
		}
		/// <summary>
		/// Empty rather than Name, so the full name never reflects SetName.
		/// </summary>
		string IElement.FullName {
			get { return string.Empty; }
		}
		int IElement.ImageIndex {
			get { return -1; }
		}
		bool IElement.InReferencedAssembly {
			get { return false; }
		}
		bool IElement.IsFakeNode {
			get { return false; }
		}
		bool IElement.IsMember {
			get { return false; }
		}
		bool IElement.IsNestedType {
			get { return false; }
		}
		ITextRangeCollection IElement.NameRanges {
			get { return null; }
		}
		IElement IElement.NextSibling {
			get { return null; }
		}
		IEventElement IElement.ParentEvent {
			get { return null; }
		}
		IMemberElement IElement.ParentMember {
			get { return null; }
		}
		IMethodElement IElement.ParentMethod {
			get { return null; }
		}
		IElement IElement.ParentMethodOrAccessor {
			get { return null; }
		}
		IElement IElement.ParentMethodOrPropertyOrEvent {
			get { return null; }
		}
		INamespaceElement IElement.ParentNamespace {
			get { return null; }
		}
		IPropertyElement IElement.ParentProperty {
			get { return null; }
		}
		ITypeElement IElement.ParentType {
			get { return null; }
		}
		IElement IElement.PreviousSibling {
			get { return null; }
		}
		ITextRangeCollection IElement.Ranges {
			get { return null; }
		}
		string IElement.RootNamespaceFullName {
			get { return string.Empty; }
		}
		ISolutionElement IElement.Solution {
			get { return null; }
		}
		IProjectElement IElement.Project {
			get { return null; }
		}
		TextRange IElement.FirstRange {
			get { return TextRange.Empty; }
		}
		/// <summary>
		/// Every instance returns the same empty range, so two such elements compared by first name
		/// range look equal.
		/// </summary>
		TextRange IElement.FirstNameRange {
			get { return TextRange.Empty; }
		}
	}
}
