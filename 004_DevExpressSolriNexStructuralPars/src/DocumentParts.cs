using System;
using System.Collections;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A view of a document in the host editor (the host's text view implements it).
	/// </summary>
	public interface IDXCoreTextView {
		/// <summary>
		/// The range the view's selection covers.
		/// </summary>
		SourceRange GetSelectionRange();
	}
	/// <summary>
	/// A part of a document's text that the editor can fold (a #region, a member), as its document hands it out.
	/// </summary>
	public interface ICollapsibleRegion {
		void Collapse(bool undoable);
		void Collapse();
		void Expand(bool undoable);
		void Expand();
		bool Collapsed { get; set; }
		bool Expanded { get; set; }
		bool IsValid { get; }
		SourceRange Range { get; }
		string Text { get; set; }
	}
	/// <summary>
	/// A position in a document that moves with the text until it is disposed.
	/// </summary>
	public interface IDisposableEditPoint : IDisposable {
		int Line { get; }
		int Offset { get; }
		/// <summary>
		/// Text inserted right at the point pushes it on.
		/// </summary>
		bool IsPushable { get; set; }
	}
	/// <summary>
	/// Makes edit points in a document (the host's text document).
	/// </summary>
	public interface IDisposableEditPointFactory {
		IDisposableEditPoint CreateDisposableEditPoint(int lineNumber, int columnOffset);
		IDisposableEditPoint CreateDisposableEditPoint(int lineNumber, int columnOffset, string name);
	}
	/// <summary>
	/// A file node that keeps the aliases its file declares (alias name to the name it stands for).
	/// </summary>
	public interface IAliasList {
		NameValueCollection AliasList { get; }
	}
	/// <summary>
	/// A file node that keeps the namespaces its file imports.
	/// </summary>
	public interface IUsingList {
		SortedList UsingList { get; }
	}
	/// <summary>
	/// A file node that keeps the files its file includes (#include).
	/// </summary>
	public interface IIncludeDirectiveList {
		SortedList IncludeDirectiveList { get; }
	}
	/// <summary>
	/// A file node that keeps the #regions of its file, under a root region.
	/// </summary>
	public interface IRegions {
		RegionDirectiveCollection Regions { get; }
		RegionDirective RegionRootNode { get; }
	}
	/// <summary>
	/// A file node that keeps the conditional compiler directives of its file, under a root directive.
	/// </summary>
	public interface ICompilerDirectives {
		CompilerDirectiveCollection CompilerDirectives { get; }
		CompilerDirective CompilerDirectiveRootNode { get; }
	}
	public partial class SourceFile : IUsingList, IRegions, ICompilerDirectives {
		/// <summary>
		/// Every #region of the file, outer ones before those they hold.
		/// </summary>
		public RegionDirectiveCollection Regions {
			get {
				RegionDirectiveCollection result = new RegionDirectiveCollection();
				AddDescendants(RegionRootNode, result);
				return result;
			}
		}
		/// <summary>
		/// Every conditional directive of the file, outer ones before those they hold.
		/// </summary>
		public CompilerDirectiveCollection CompilerDirectives {
			get {
				CompilerDirectiveCollection result = new CompilerDirectiveCollection();
				AddDescendants(CompilerDirectiveRootNode, result);
				return result;
			}
		}
		static void AddDescendants(LanguageElement root, NodeList result) {
			if (root == null)
				return;
			foreach (object node in root.Nodes) {
				LanguageElement element = node as LanguageElement;
				if (element == null)
					continue;
				result.Add(element);
				AddDescendants(element, result);
			}
		}
	}
}
