/*
 * Wraps a code-model element as tree-list node data and works out its display text, icon index,
 * node kind, source range, language and tokens on first read, then caches them. Create marks the
 * node as a reference only when a line reader is supplied and the element has name ranges. For
 * such a node, CalculateText reads the element's source line and splits it into left, center and
 * right parts around the reference name. Otherwise the center text is a display name. GetSummary
 * and GetTotalRefCount walk the child nodes of a given tree node, add up their per-kind counts and
 * describe the children by their node kind.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.UserControls
{
	using SolriNex = DevExpress.SolriNex.Core.SolriNex;
	public class ElementNodeInfo : INodeInfo
	{
		IElement _Element;
		/// <summary>
		/// Set at the start of CalculateText so the LeftText, CenterText and RightText getters run
		/// the calculation at most once. The setters used inside CalculateText write the fields
		/// directly and do not check this flag.
		/// </summary>
		bool _AlreadyCalculatedText = false;

		NodeType _NodeType = NodeType.Unknown;
		bool _IsReference;
		string _LeftText = String.Empty;
		string _CenterText = String.Empty;
		string _RightText = String.Empty;
		string _Summary;
		SourceRange _Range = SourceRange.Empty;
		/// <summary>
		/// -1 means not yet computed. If the element itself reports -1, the ImageIndex getter
		/// recomputes on every read.
		/// </summary>
		int _ImageIndex = -1;
		TokenCollection _Tokens;
		/// <summary>
		/// Filled on the first GetTotalRefCount call and never cleared, so later changes to the
		/// child nodes are not reflected.
		/// </summary>
		Dictionary<string, int> _ChildRefCount;
		string _LanguageID;
		/// <summary>
		/// Non-null only for reference nodes until the text is first calculated. CalculateText
		/// clears it after reading one line.
		/// </summary>
		LineReaderBase _LineReader;


		/// <summary>
		/// Instances are created only through the Create overloads.
		/// </summary>
		private ElementNodeInfo()
		{
		}
		/// <summary>
		/// An object that is not an IElement becomes null through the cast, so the result is null.
		/// </summary>
		public static ElementNodeInfo Create(object element)
		{
			return Create(null, element as IElement);
		}
		public static ElementNodeInfo Create(IElement element)
		{
			return Create(null, element);
		}
		/// <summary>
		/// Returns null for a null element. Without a helper, or when the element has no name
		/// ranges, the node is not a reference and its text comes from GetElementDisplayText.
		/// </summary>
		public static ElementNodeInfo Create(LineReaderBase helper, IElement element)
		{
			if (element == null)
				return null;

			ElementNodeInfo result = new ElementNodeInfo();
			result._Element = element;
			if (helper != null && element.NameRanges.Count > 0)
			{
				result._IsReference = true;
				result._LineReader = helper;

			}
			return result;
		}
		private void CalculateRange()
		{
			if (_Element == null)
				return;

			// Requires at least one name range. If the first range is empty, the Range getter
			// repeats this on every read.
			_Range = (SourceRange)_Element.NameRanges[0];
		}
		private void CalculateText()
		{
			_AlreadyCalculatedText = true;
			if (_LineReader != null)
			{
				string lineText = _LineReader.GetLineText(this.Line);
				_LineReader = null;
				SourceRange range = GetReferenceNameRange(_Element);
				// Offsets are treated as one-based. For the line "  Foo(bar);" with offsets 3 to
				// 6, the indexes are 2 and 5, giving left "  ", center "Foo" and right "(bar);".
				int StartIndex = range.Start.Offset - 1;
				int EndIndex = range.End.Offset - 1;
				// When the line is empty or null, or either index falls outside it, the whole line
				// becomes the center text and IsNotSplit stays true.
				if (!IndexesAreValid(lineText, StartIndex, EndIndex))
					CenterText = lineText;
				else
				{
					// The LeftText setter strips leading spaces and tabs, so indentation is
					// dropped from the left part.
					LeftText = lineText.Substring(0, StartIndex);
					CenterText = lineText.Substring(StartIndex, EndIndex - StartIndex);
					RightText = lineText.Substring(EndIndex);
				}
			}
			else
			{
				CenterText = GetElementDisplayText();
			}
		}
		/// <summary>
		/// Reads one line through a new FileLineReader, or returns an empty string when no file is
		/// given.
		/// </summary>
		static string GetCodeLine(SourceFile file, int lineNumber)
		{
			if (file == null)
				return string.Empty;

			FileLineReader lineReader = new FileLineReader(file);
			return lineReader.GetLineText(lineNumber);
		}
		string GetElementDisplayText()
		{
			if (_Element == null)
				return String.Empty;

			// An accessor whose parent is a property is shown as the property name plus "(getter)"
			// when it is the property's GetMethod, and "(setter)" in every other case.
			if (_Element is IMemberElement)
			{
				IPropertyElement propertyElement = _Element.Parent as IPropertyElement;
				if (propertyElement != null)
					if (propertyElement.GetMethod == _Element)
						return propertyElement.Name + " (getter)";
					else
						return propertyElement.Name + " (setter)";
				else
					return _Element.Name;
			}
			if (_Element is INamespaceElement || _Element is ISourceFile || MemberFilter.IsMember(_Element))
				return _Element.Name;

			string result = String.Empty;
			// Otherwise the node shows the whole source line where the name starts. The line comes
			// from the open document when there is one, else it is read from the file proxy.
			if ((_Element.Files.Count > 0) && (_Element.NameRanges.Count > 0))
			{
				SourceRange nameRange = (SourceRange)_Element.NameRanges[0];
				SourceFile sourceFile = (SourceFile)_Element.Files[0];
				TextDocument document = (TextDocument)sourceFile.Document;
				if (document != null)
					result = document.GetText(nameRange.Start.Line);
				else
				{
					SourcePoint nameStart = nameRange.Start;
					result = GetCodeLine(sourceFile.GetSourceFileProxy(), nameStart.Line);
				}
			}

			// Falls back to the element name, then to an empty string, so this method does not
			// return null.
			if ((result == null) || result == String.Empty)
				result = _Element.Name;

			if (result == null)
				result = string.Empty;

			return result;
		}
		static bool IsValidIndex(string line, int index)
		{
			if ((line == null) || line.Length == 0)
				return false;
			return (index >= 0) && (index < line.Length);
		}
		/// <summary>
		/// The end index is exclusive, so end - 1 is checked instead. For "abc", start 0 with end 3
		/// passes (0 and 2 are checked), but end 4 fails.
		/// </summary>
		static bool IndexesAreValid(string line, int start, int end)
		{
			if ((line == null) || line.Length == 0)
				return false;
			return IsValidIndex(line, start) && IsValidIndex(line, end - 1);
		}
		/// <summary>
		/// Only the first child is inspected, and its kind stands for all children in the summary.
		/// </summary>
		NodeType GetChildNodeType(TreeListNode node)
		{
			if (node == null)
				return NodeType.Unknown;
			if (node.FirstNode == null)
				return NodeType.Unknown;
			ElementNodeInfo childInfo = node.FirstNode.Tag as ElementNodeInfo;
			if (childInfo == null)
				return NodeType.Unknown;
			return childInfo.NodeType;
		}
        /// <summary>
        /// Requires at least one name range on the element. For elements that are not calls,
        /// GetSourceElement returns the element itself, so its own first name range is used.
        /// </summary>
        public static SourceRange GetReferenceNameRange(IElement element)
        {
            if (element == null)
                return SourceRange.Empty;

            SourceRange result = (SourceRange)element.NameRanges[0];
            IElement source = ElementNodeInfo.GetSourceElement(element);
            if (source == null)
                return result;

            // For a method call the range of the called source expression is used rather than the
            // whole call. When that range is empty, the element's own name range is used instead.
            result = (SourceRange)source.NameRanges[0];
            if (result.IsEmpty)
                result = (SourceRange)element.NameRanges[0];

            return result;
        }

        /// <summary>
        /// Call expressions and call statements with a non-null Source yield that Source. Anything
        /// else yields the reference unchanged.
        /// </summary>
        private static IElement GetSourceElement(IElement reference)
        {
            if (reference is IMethodCallExpression)
            {
                IMethodCallExpression methodCall = (IMethodCallExpression)reference;
                if (methodCall.Source != null)
                    return methodCall.Source;
            }
            else if (reference is IMethodCallStatement)
            {
                IMethodCallStatement methodCallStatement = (IMethodCallStatement)reference;
                if (methodCallStatement.Source != null)
                    return methodCallStatement.Source;
            }
            return reference;
        }

		/// <summary>
		/// Recursively merges the children's counts by key. For example, child A with {Method: 2}
		/// and child B with {Method: 1, Field: 3} give {Method: 3, Field: 3}. After the first call
		/// the cached result is returned and the node argument is ignored.
		/// </summary>
		public Dictionary<string, int> GetTotalRefCount(TreeListNode node)
		{
			if (_ChildRefCount != null)
				return _ChildRefCount;
			
			_ChildRefCount = new Dictionary<string, int>();
			
			foreach (TreeListNode childNode in node.Nodes)
			{
				if (childNode == null)
					continue;

				INodeInfo node2 = childNode.Tag as INodeInfo;
				if (node2 == null)
					continue;

				Dictionary<string, int> thisRefCount = node2.GetTotalRefCount(childNode);
				if (thisRefCount == null)
					continue;

				foreach (string key in thisRefCount.Keys)
				{
					int thisValue = thisRefCount[key];
					int newValue;
					if (_ChildRefCount.TryGetValue(key, out newValue))
						_ChildRefCount[key] = newValue + thisValue;
					else
						_ChildRefCount.Add(key, thisValue);
				}
			}
			return _ChildRefCount;
		}
		/// <summary>
		/// Cached after the first non-null node. With counts {Method: 3} and two File children the
		/// result is "Methods: 3 in 2 files". Count pairs follow the dictionary's enumeration
		/// order.
		/// </summary>
		public string GetSummary(TreeListNode node)
		{
			if (_Summary != null)
				return _Summary;

			if (node == null)
				return _Summary;

			string childSummary = String.Empty;
			Dictionary<string, int> TotalRefCount = GetTotalRefCount(node);
			if (TotalRefCount != null)
				foreach (string info in TotalRefCount.Keys)
				{
					if (childSummary != String.Empty)
						childSummary += ", ";

					int count = TotalRefCount[info];
					childSummary += string.Format("{0}s: {1}", info, count);
				}

			NodeType parentNodeType = this.NodeType;
			NodeType childNodeType = GetChildNodeType(node);
			// Counts only the direct children, not the deeper nodes that the reference counts
			// include.
			int UniqueNodeCount = node.Nodes.Count;

			string unitSummary = string.Empty;
            // Children that are references get no unit suffix. The "member" suffix applies only
            // when the children are neither files nor types and this node is a type.
            if (childNodeType == NodeType.Reference) 
            {
            }
            else if (childNodeType == NodeType.File)
			{
				if (UniqueNodeCount == 1)
					unitSummary = " in 1 file";
				else
					unitSummary = string.Format(" in {0} files", UniqueNodeCount);
			}
            else if (childNodeType == NodeType.Type)
            {
                if (UniqueNodeCount == 1)
                    unitSummary = " in 1 type";
                else
                    unitSummary = string.Format(" in {0} types", UniqueNodeCount);
            }
            else if (parentNodeType == NodeType.Type)
			{
				if (UniqueNodeCount == 1)
					unitSummary = " in 1 member";
				else
					unitSummary = string.Format(" in {0} members", UniqueNodeCount);
			}

			_Summary = string.Format("{0}{1}", childSummary, unitSummary);
			return _Summary;
		}
		public LanguageElement GetNearestElement()
		{
			if (Element == null)
				return null;
			return Element.ToLanguageElement();
		}
		public bool HasSameInfo(INodeInfo checkInfo)
		{
			return ElementNodeInfo.InfoEquals(this, checkInfo as ElementNodeInfo);
		}
		/// <summary>
		/// Returns false for nulls or differing element types. Source files are compared by path,
		/// projects and namespaces by name, and other elements by signature, all ignoring case. An
		/// empty signature on either side gives false.
		/// </summary>
		public static bool InfoEquals(ElementNodeInfo firstInfo, ElementNodeInfo secondInfo)
		{
			if (firstInfo == null || secondInfo == null)
				return false;
			IElement firstElement = firstInfo.Element;
			IElement secondElement = secondInfo.Element;
			if (firstElement == null || secondElement == null || firstElement.ElementType != secondElement.ElementType)
				return false;
			if (firstElement.ElementType == LanguageElementType.SourceFile)
			{
				SourceFile firstFile = firstElement as SourceFile;
				SourceFile secondFile = secondElement as SourceFile;
				return firstFile != null && secondFile != null &&
					0 == string.Compare(firstFile.FilePath, secondFile.FilePath, true);
			}
			if (firstElement.ElementType == LanguageElementType.Project || firstElement.ElementType == LanguageElementType.Namespace)
				return 0 == string.Compare(firstElement.Name, secondElement.Name, true);
			string sig1 = SignatureBuilder.GetSignature(firstElement);
			string sig2 = SignatureBuilder.GetSignature(secondElement);
			if (!string.IsNullOrEmpty(sig1) && !string.IsNullOrEmpty(sig2))
				return 0 == string.Compare(sig1, sig2, true);
			return false;
		}
		/// <summary>
		/// Namespaces are keyed by name, so same-named namespace elements share one cache entry.
		/// Other elements are keyed by the element object.
		/// </summary>
		public object GetNodeCacheKey()
		{
			if (_Element == null)
				return null;
			if (_Element is INamespaceElement)
				return _Element.Name;
			return _Element;
		}
		/// <summary>
		/// For reference nodes this picks the line that CalculateText reads.
		/// </summary>
		int Line
		{
			get
			{
				SourcePoint nameStart = this.Range.Start;
				return nameStart.Line;
			}
		}

		public IElement Element
		{
			get { return _Element; }
			set
			{
				if (_Element == value)
					return;
				_Element = value;
			}
		}
		/// <summary>
		/// Property accessors take their property's icon. Source files are then given a
		/// language-specific index based on the file's language ID.
		/// </summary>
		public int ImageIndex
		{
			get
			{
				if (_ImageIndex == -1 && _Element != null)
				{
					IPropertyElement propertyElement = _Element.Parent as IPropertyElement;
					if (propertyElement == null)
						_ImageIndex = _Element.ImageIndex;
					else
						_ImageIndex = propertyElement.ImageIndex;

					if (_Element is SourceFile)
					{
						string fileLanguageID = SolriNex.Language.GetFileLanguageID(_Element as SourceFile);
						if (SolriNex.Language.IsBasicLanguage(fileLanguageID))
							_ImageIndex = 74;
						else if (SolriNex.Language.IsBasicLanguage(fileLanguageID))
							_ImageIndex = 75;
						else if (SolriNex.Language.IsCSharpLanguage(fileLanguageID))
							_ImageIndex = 76;
					}
				}
				return _ImageIndex;
			}
		}
		public Image Icon
		{
			get
			{
				int imageIndex = ImageIndex;
				if (imageIndex < 0)
					return null;

				ImageList imageList = SolriNex.Resources.SourceModelImages;
				if (imageList == null)
					return null;
				return imageList.Images[imageIndex];
			}
		}
		public Color CenterTextColor
		{
			get
			{
				return Color.Magenta;
			}
		}
		/// <summary>
		/// Derived from the extension of the element's first file and cached. Elements without
		/// files get "*Neutral*".
		/// </summary>
		public string LanguageID
		{
			get
			{
				if (_LanguageID == null)
				{
					if (_Element.Files.Count > 0)
					{
						ISourceFile file = _Element.Files[0];
						_LanguageID = SolriNex.Language.GetLanguageID(System.IO.Path.GetExtension(file.FullName));
					}
					else
						_LanguageID = "*Neutral*";
				}
				return _LanguageID;
			}
		}
        public bool IsReference
        {
            get
            {
                return _IsReference;
            }
        }
        public SourceFile File
        {
            get
            {
                if (this.Element == null)
                    return null;
                if (this.Element.FirstFile == null)
                    return null;
                return this.Element.FirstFile as SourceFile;
            }
        }
		/// <summary>
		/// Recalculated on each read while the cached range is empty.
		/// </summary>
		public SourceRange Range
		{
			get
			{
				if (_Range.IsEmpty)
					CalculateRange();
				return _Range;
			}
		}
		/// <summary>
		/// The checks run in order and later matches overwrite earlier ones. For example, a
		/// reference whose element is a member ends up as Member. The result is cached unless it
		/// stays Unknown.
		/// </summary>
		public NodeType NodeType
		{
			get
			{
				if (_NodeType == NodeType.Unknown)
				{
					if (this.IsReference)
						_NodeType = NodeType.Reference;
					if (this.Element is IMemberElement)
						_NodeType = NodeType.Member;
					if (this.Element is ITypeElement)
						_NodeType = NodeType.Type;
					if (this.Element is INamespaceElement)
						_NodeType = NodeType.Namespace;
					if (this.Element is ISourceFile)
                        _NodeType = NodeType.File;
                    if (this.Element is IProjectElement)
                        _NodeType = NodeType.Project;
				}
				return _NodeType;
			}
		}
		/// <summary>
		/// True when no left or right part exists, as for non-reference nodes or when the name
		/// indexes were invalid.
		/// </summary>
		public bool IsNotSplit
		{
			get
			{
				return (LeftText == null || LeftText.Length == 0) && (RightText == null || RightText.Length == 0);
			}
		}

		public string CenterText
		{
			get
			{
				if (!_AlreadyCalculatedText)
					CalculateText();
				return _CenterText;

			}
			set
			{
				if (_CenterText == value)
					return;
				_CenterText = value;
			}
		}
		/// <summary>
		/// Reading any part triggers the one-time text calculation.
		/// </summary>
		public string Text
		{
			get
			{
				return LeftText + CenterText + RightText;
			}
		}
		public string QuickText
		{
			get
			{
				if (_Element == null)
					return "{Reference}";
				return _Element.Name;
			}
		}
		public string LeftText
		{
			get
			{
				if (!_AlreadyCalculatedText)
					CalculateText();
				return _LeftText;
			}
			set
			{
				if (_LeftText == value)
					return;
				_LeftText = value;
				if (_LeftText != null)
					_LeftText = _LeftText.TrimStart(new char[] { ' ', '\t' });
			}
		}
		public string RightText
		{
			get
			{
				if (!_AlreadyCalculatedText)
					CalculateText();
				return _RightText;
			}
			set
			{
				if (_RightText == value)
					return;
				_RightText = value;
			}
		}

		public string Description
		{
			get
			{
				return String.Empty;
			}
		}
		/// <summary>
		/// Tokenizes the full concatenated Text in the node's language, and caches the result on
		/// first read.
		/// </summary>
		public TokenCollection Tokens
		{
			get
			{
				if (_Tokens == null)
					_Tokens = SolriNex.Language.GetTokens(this.Text, LanguageID);
				return _Tokens;
			}
		}
	}
}
