using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of #region directives, such as the regions that hold a point, outer first.
	/// </summary>
	public class RegionDirectiveCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new RegionDirectiveCollection();
		}
		public new RegionDirective this[int index] {
			get { return (RegionDirective)base[index]; }
			set { base[index] = value; }
		}
	}
	/// <summary>
	/// A list of conditional compiler directives.
	/// </summary>
	public class CompilerDirectiveCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new CompilerDirectiveCollection();
		}
		public new CompilerDirective this[int index] {
			get { return (CompilerDirective)base[index]; }
			set { base[index] = value; }
		}
	}
	/// <summary>
	/// The namespace blocks that declare one namespace name (a namespace may be opened in many files).
	/// </summary>
	public class NamespaceCollection : LanguageElementCollectionBase {
		public NamespaceCollection() {
		}
		public NamespaceCollection(string name) {
			Name = name;
		}
		public string Name { get; private set; }
		protected override NodeList CreateInstance() {
			return new NamespaceCollection(Name);
		}
		public new Namespace this[int index] {
			get { return (Namespace)base[index]; }
			set { base[index] = value; }
		}
	}
	/// <summary>
	/// Ranges of source text in one document (the document may be unknown: null), in the order added.
	/// </summary>
	public class SourceRangeCollection : List<SourceRange> {
		public SourceRangeCollection() {
		}
		public SourceRangeCollection(IDocument document) {
			Document = document;
		}
		public IDocument Document { get; private set; }
	}
	/// <summary>
	/// Orders ranges by start, then by end.
	/// </summary>
	public class SourceRangeComparer : IComparer<SourceRange> {
		public int Compare(SourceRange x, SourceRange y) {
			if(x.Start != y.Start)
				return x.Start < y.Start ? -1 : 1;
			if(x.End != y.End)
				return x.End < y.End ? -1 : 1;
			return 0;
		}
	}
	/// <summary>
	/// The declarations visible at a point: walking up from the start node, the declarations among
	/// each scope's children that start before the point, then the scope itself, nearest first.
	/// </summary>
	public class IdentifierList : LanguageElementCollectionBase {
		public IdentifierList() {
		}
		public IdentifierList(LanguageElement startNode, int startLine, int startOffset) {
			SourcePoint point = new SourcePoint(startLine, startOffset);
			for(LanguageElement scope = startNode; scope != null; scope = scope.Parent) {
				AddDeclarations(scope.DetailNodes, point);
				AddDeclarations(scope.Nodes, point);
				if(scope.DeclaresIdentifier)
					Add(scope);
			}
		}
		void AddDeclarations(NodeList nodes, SourcePoint point) {
			for(int i = nodes.Count - 1; i >= 0; i--) {
				LanguageElement element = nodes[i] as LanguageElement;
				if(element != null && element.DeclaresIdentifier && element.Range.Start < point && !Contains(element))
					Add(element);
			}
		}
		protected override NodeList CreateInstance() {
			return new IdentifierList();
		}
	}
	/// <summary>
	/// A #define directive; its name is the macro it declares.
	/// </summary>
	public class DefineDirective : PreprocessorDirective {
		public override bool DeclaresIdentifier {
			get { return true; }
		}
	}
	/// <summary>
	/// A string literal of a file's text, as the file's string list keeps it.
	/// </summary>
	public class TextString : LanguageElement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.PrimitiveExpression; }
		}
	}
	/// <summary>
	/// A node that keeps the strings of its text (a source file).
	/// </summary>
	public interface ITextStrings {
		TextStringCollection TextStrings { get; }
	}
	/// <summary>
	/// A node with an argument list (a call, an object creation, an indexer, an attribute).
	/// </summary>
	public interface IHasArguments {
		ExpressionCollection Arguments { get; }
		void AddArgument(Expression argument);
	}
	/// <summary>
	/// A node whose body is a block, so that its code starts at its range's start.
	/// </summary>
	public interface IHasBlock {
	}
}
