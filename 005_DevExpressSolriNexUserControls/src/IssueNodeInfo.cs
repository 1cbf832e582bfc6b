/*
 * Describes tree-list rows for code issues: IssueNodeInfo wraps one CodeIssue, and
 * IssueProviderNodeInfo groups issues under a provider name. Both expose icons, colors, display
 * text and equality through INodeInfo. Issue text is built lazily on first access from the source
 * line and split into the part before the issue range, the range itself and the rest. Tokens come
 * from that joined text in the file's language. Counts are kept per issue type, and provider nodes
 * sum their children's counts.
 */
namespace DevExpress.SolriNex.UserControls {
	using System;
	using System.Collections.Generic;
	using System.Drawing;
	using System.IO;
	using System.Windows.Forms;

	using DevExpress.SolriNex.Core;
	using DevExpress.SolriNex.StructuralParser;

	using DevExpress.ZenmeRix.TextBuffers;
	using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
	public class IssueNodeInfo : INodeInfo {
		private CodeIssue _Issue;
		private SourceFile _File;
		private LineReaderBase _LineReader;
		private string _LeftText = string.Empty;
		/// <summary>
		/// Set once CalculateText has run, so the left, center and right parts are computed only
		/// once.
		/// </summary>
		private bool _TextWasCalculated;
		private string _CenterText = string.Empty;
		private string _RightText = string.Empty;
		private SourceRange _Range = SourceRange.Empty;
		private TokenCollection _Tokens;
		private string _LanguageID;
		/// <summary>
		/// Counts per issue type name, built on the first GetTotalRefCount call and reused
		/// afterwards.
		/// </summary>
		private Dictionary<string, int> _ChildRefCount;
		private const int INT_IconSize = 14;
		static private ImageList _Icons;
		private static Color _DefaultBackgroundColor;
		static private Color _ErrorColor, _WarningColor, _HintColor, _DeadCodeColor;
		/// <summary>
		/// Runs once for the type: each color is its base color mixed with the editor background
		/// through ColorServices.BlendColor, and the shared icon list is built.
		/// </summary>
		static IssueNodeInfo() {
			_DefaultBackgroundColor = SolriNex.VSSettings.BackgroundColor;
			_ErrorColor = CreateColor(Color.Red);
			_WarningColor = CreateColor(Color.DarkOrange);
			_HintColor = CreateColor(Color.SteelBlue);
			_DeadCodeColor = CreateColor(Color.DarkGray);
			_Icons = CreateImageList();
		}
		private IssueNodeInfo() {
		}
		public static IssueNodeInfo Create(LineReaderBase lineReader, SourceFile file, CodeIssue issue) {
			if (issue == null)
				return null;
			IssueNodeInfo info = new IssueNodeInfo();
			info._File = file;
			info._Issue = issue;
			info._LineReader = lineReader;
			return info;
		}
		/// <summary>
		/// Fills an INT_IconSize square with the background color, then draws the issue icon into
		/// it on a 15-pixel bitmap; CreateImageList uses CreateImage2 instead.
		/// </summary>
		static Image CreateImage(CodeIssueType issueType) {
			Bitmap bitmap = new Bitmap(15, 15);
			Color color = _DefaultBackgroundColor;
			using (Graphics gfx = Graphics.FromImage(bitmap)) {
				using (SolidBrush backgroundBrush = new SolidBrush(color)) {
					gfx.FillRectangle(backgroundBrush, new Rectangle(0, 0, INT_IconSize, INT_IconSize));
					SolriNex.Issues.DrawIcon(gfx, new Rectangle(0, 0, INT_IconSize, INT_IconSize), issueType);
				}
			}
			return bitmap;
		}
		static Image CreateImage2(CodeIssueType issueType) {
			return HintingHelper.GetIssueImage(issueType);
		}
		static ImageList CreateImageList() {
			ImageList list = new ImageList();
			list.ColorDepth = ColorDepth.Depth24Bit;
			list.ImageSize = new Size(INT_IconSize, INT_IconSize);
			// Pure green pixels are treated as transparent in the added images.
			list.TransparentColor = Color.FromArgb(0, 255, 0);
			CollectImage(list, "error", CreateImage2(CodeIssueType.Error));
			CollectImage(list, "warning", CreateImage2(CodeIssueType.Warning));
			CollectImage(list, "hint", CreateImage2(CodeIssueType.Suggestion));
			CollectImage(list, "deadcode", CreateImage2(CodeIssueType.DeadCode));
			return list;
		}
		/// <summary>
		/// A null image is skipped, so its key stays absent from the list and the matching icon
		/// property returns null.
		/// </summary>
		static void CollectImage(ImageList list, string name, Image image) {
			if (image == null)
				return;
			list.Images.Add(name, image);
		}
		static Color CreateColor(Color baseColor) {
			return ColorServices.BlendColor(SolriNex.VSSettings.BackgroundColor, baseColor, 0x41);
		}
		void CalculateRange() {
			// An empty issue range is not copied, so Range stays empty and this check repeats on
			// every access.
			if (_Issue == null || _Issue.Range.IsEmpty)
				return;
			_Range = _Issue.Range;
		}
		void CalculateLanguageID() {
			// Computed once: a file maps its extension to a language ID, and no file gives the
			// neutral ID.
			if (_LanguageID != null)
				return;
			if (_File != null)
				_LanguageID = SolriNex.Language.GetLanguageID(Path.GetExtension(_File.FullName));
			else
				_LanguageID = "*Neutral*";
		}
		bool IsValidIndex(string line, int index) {
			if (line == null || line.Length == 0)
				return false;
			return (index >= 0 && index < line.Length);
		}
		/// <summary>
		/// Checks the start index and the last included index, end - 1. Example: for line "abc",
		/// start 0 and end 3 check indexes 0 and 2, both valid.
		/// </summary>
		bool IndexesAreValid(string line, int start, int end) {
			if (line == null || line.Length == 0)
				return false;
			return IsValidIndex(line, start) && IsValidIndex(line, (end - 1));
		}
		string GetCodeLine(SourceFile file, int lineNumber) {
			if (file == null)
				return string.Empty;

			FileLineReader reader = new FileLineReader(file);
			return reader.GetLineText(lineNumber);
		}
		/// <summary>
		/// The flag is set first, so every path through here counts as calculated. Without a line
		/// reader the whole line is read from the file through a source proxy, and the left and
		/// right parts stay empty.
		/// </summary>
		void CalculateText() {
			_TextWasCalculated = true;
			if (_LineReader != null) {
				string line = _LineReader.GetLineText(this.Line);
				// The reader is dropped after one use, so the text is built from it only once.
				_LineReader = null;
				SourceRange range = _Issue.Range;
				// A range spanning several lines cannot be split, so the whole trimmed line
				// becomes the center text.
				if (range.LineCount > 1) {
					_CenterText = line.Trim();
					return;
				}
				// Offsets become zero-based indexes. Example: for line "\tfoo(bar);" with offsets
				// 6 and 9, the indexes are 5 and 8, giving left "foo(" after trimming, center
				// "bar" and right ");".
				int startIndex = range.Start.Offset - 1;
				int endIndex = range.End.Offset - 1;
				if (!IndexesAreValid(line, startIndex, endIndex)) {
					_CenterText = line.Trim();
					return;
				}
				_LeftText = line.Substring(0, startIndex);
				if (_LeftText != null)
					_LeftText = _LeftText.TrimStart(new char[] { ' ', '\t' });
				_CenterText = line.Substring(startIndex, endIndex - startIndex);
				// Leading whitespace is trimmed from the center only when nothing is left in front
				// of it.
				if (string.IsNullOrEmpty(_LeftText) && _CenterText != null)
					_CenterText = _CenterText.TrimStart(new char[] { ' ', '\t' });
				_RightText = line.Substring(endIndex);
				if (_RightText != null)
					_RightText = _RightText.TrimEnd(new char[] { ' ', '\t' });
			} else if (_File != null)
				_CenterText = GetCodeLine(SourceModelUtils.GetSourceFileProxy(_File), this.Line);
			else
				_CenterText = string.Empty;
		}
		void CalculateTokens() {
			if (_Tokens != null)
				return;
			// Tokenizes the joined Text, which forces the text calculation first.
			_Tokens = SolriNex.Language.GetTokens(Text, LanguageID);
		}
		/// <summary>
		/// A leaf counts itself once, under the enum name of its issue type or under "issue" when
		/// there is no issue; the node argument is not read.
		/// </summary>
		public Dictionary<string, int> GetTotalRefCount(TreeListNode node) {
			if (_ChildRefCount != null)
				return _ChildRefCount;
			_ChildRefCount = new Dictionary<string, int>();
			if (Issue == null)
				_ChildRefCount.Add("issue", 1);
			else
				_ChildRefCount.Add(Enum.GetName(typeof(CodeIssueType), Issue.Type), 1);
			return _ChildRefCount;
		}
		public string GetSummary(TreeListNode node) {
			if (Issue == null)
				return string.Empty;
			return Issue.Message;
		}
		public LanguageElement GetNearestElement() {
			if (_File == null || _Issue == null)
				return null;
			return LanguageElementRestorer.FindElement(_File, _Issue.Range, false);
		}
		/// <summary>
		/// Two issue infos match only when their file paths, messages and full display text all
		/// compare equal, ignoring case; reading Text forces the text calculation on both.
		/// </summary>
		public static bool IssueEquals(IssueNodeInfo firstInfo, IssueNodeInfo secondInfo) {
			if (firstInfo == null || secondInfo == null)
				return false;
			SourceFile firstFile = firstInfo.File;
			SourceFile secondFile = secondInfo.File;
			if (firstFile == null || secondFile == null || string.Compare(firstFile.FilePath, secondFile.FilePath, true) != 0)
				return false;
			CodeIssue firstIssue = firstInfo.Issue;
			CodeIssue secondIssue = secondInfo.Issue;
			return (firstIssue != null && secondIssue != null && string.Compare(firstIssue.Message, secondIssue.Message, true) == 0 && string.Compare(firstInfo.Text, secondInfo.Text, true) == 0);
		}
		#region INodeInfo Members
		/// <summary>
		/// NodeCache keys issue nodes by the CodeIssue object.
		/// </summary>
		public object GetNodeCacheKey() {
			return _Issue;
		}
		public bool HasSameInfo(INodeInfo checkInfo) {
			return IssueEquals(this, checkInfo as IssueNodeInfo);
		}
		#endregion

		#region Properties
		static Image ErrorIcon {
			get { return _Icons.Images["error"]; }
		}
		static Image WarningIcon {
			get { return _Icons.Images["warning"]; }
		}
		static Image HintIcon {
			get { return _Icons.Images["hint"]; }
		}
		static Image DeadCodeIcon {
			get { return _Icons.Images["deadcode"]; }
		}
		static Color ErrorColor {
			get { return _ErrorColor; }
		}
		static Color WarningColor {
			get { return _WarningColor; }
		}
		static Color HintColor {
			get { return _HintColor; }
		}
		static Color DeadCodeColor {
			get { return _DeadCodeColor; }
		}
		/// <summary>
		/// Line of the range start; CalculateText uses it to pick the source line.
		/// </summary>
		int Line {
			get {
				SourcePoint start = this.Range.Start;
				return start.Line;
			}
		}
		public CodeIssue Issue {
			get { return _Issue; }
		}
		public Image Icon {
			get {
				if (_Issue == null)
					return null;
				// Issue types not listed here fall back to the hint icon.
				switch (_Issue.Type) {
					case CodeIssueType.Error:
						return ErrorIcon;
					case CodeIssueType.Warning:
						return WarningIcon;
					case CodeIssueType.Suggestion:
						return HintIcon;
					case CodeIssueType.DeadCode:
						return DeadCodeIcon;
					default:
						return HintIcon;
				}
			}
		}
		public Color CenterTextColor {
			get {
				// Magenta marks a missing issue or an unlisted issue type.
				if (_Issue == null)
					return Color.Magenta;
				switch (_Issue.Type) {
					case CodeIssueType.Error:
						return ErrorColor;
					case CodeIssueType.Warning:
						return WarningColor;
					case CodeIssueType.Suggestion:
						return HintColor;
					case CodeIssueType.DeadCode:
						return DeadCodeColor;
					default:
						return Color.Magenta;
				}
			}
		}
		/// <summary>
		/// Issues report Reference and providers ReferenceType, so FocusedNodeInfo never matches
		/// one against the other.
		/// </summary>
		public NodeType NodeType {
			get { return NodeType.Reference; }
		}
		public string LanguageID {
			get {
				if (_LanguageID == null)
					CalculateLanguageID();
				return _LanguageID;
			}
		}
		public SourceFile File {
			get { return _File; }
		}
		public SourceRange Range {
			get {
				if (_Range.IsEmpty)
					CalculateRange();
				return _Range;
			}
		}
		/// <summary>
		/// Reading any of the three parts triggers CalculateText on first access.
		/// </summary>
		public string Text {
			get { return this.LeftText + this.CenterText + this.RightText; }
		}
		public string QuickText {
			get {
				if (_Issue == null || _Issue.Provider == null || _Issue.Provider.DisplayName == null)
					return "CodeIssue";
				return _Issue.Provider.DisplayName;
			}
		}
		public string CenterText {
			get {
				if (!_TextWasCalculated)
					CalculateText();
				return _CenterText;
			}
		}
		public string LeftText {
			get {
				if (!_TextWasCalculated)
					CalculateText();
				return _LeftText;
			}
		}
		public string RightText {
			get {
				if (!_TextWasCalculated)
					CalculateText();
				return _RightText;
			}
		}
		public string Description {
			get {
				if (_Issue == null || _Issue.Provider == null)
					return string.Empty;
				return _Issue.Provider.DisplayName;
			}
		}
		/// <summary>
		/// True when the whole line sits in the center part, as for multi-line ranges or indexes
		/// outside the line.
		/// </summary>
		public bool IsNotSplit {
			get {
				return string.IsNullOrEmpty(this.LeftText) && string.IsNullOrEmpty(this.RightText);
			}
		}
		public TokenCollection Tokens {
			get {
				if (_Tokens == null)
					CalculateTokens();
				return _Tokens;
			}
		}
		#endregion
	}
	/// <summary>
	/// Groups issues under a provider's display name; it has no source location and returns fixed
	/// neutral values for file, range, language and tokens.
	/// </summary>
	public class IssueProviderNodeInfo : INodeInfo {
		private Dictionary<string, int> _ChildRefCount;
		private string _IssueProviderName;
		private const int INT_IconSize = 16;
		static private ImageList _IconsList;
		static IssueProviderNodeInfo() {
			_IconsList = CreateIconsList();
		}
		private IssueProviderNodeInfo() {
		}
		public static IssueProviderNodeInfo Create(CodeIssueProvider provider) {
			if (provider == null)
				return null;
			IssueProviderNodeInfo info = new IssueProviderNodeInfo();
			info._IssueProviderName = provider.DisplayName;
			return info;
		}
		static ImageList CreateIconsList() {
			ImageList list = new ImageList();
			list.ColorDepth = ColorDepth.Depth24Bit;
			list.ImageSize = new Size(INT_IconSize, INT_IconSize);
			list.TransparentColor = Color.FromArgb(0, 255, 0);
			list.Images.Add("provider", HintingHelper.GetIssueProviderImage());
			return list;
		}
		#region INodeInfo
		/// <summary>
		/// Adds up the children's counts per key and caches the result after the first call, so
		/// later calls return that dictionary whatever node is passed. Example: children with
		/// {Error:1}, {Error:1} and {Warning:1} give {Error:2, Warning:1}.
		/// </summary>
		public Dictionary<string, int> GetTotalRefCount(TreeListNode node) {
			if (_ChildRefCount != null)
				return _ChildRefCount;
			_ChildRefCount = new Dictionary<string, int>();
			foreach (TreeListNode child in node.Nodes) {
				if (child == null)
					continue;
				INodeInfo childInfo = child.Tag as INodeInfo;
				if (childInfo == null)
					continue;
				Dictionary<string, int> childRefCount = childInfo.GetTotalRefCount(child);
				if (childRefCount == null)
					continue;
				foreach (string key in childRefCount.Keys) {
					int value = childRefCount[key];
					int newValue;
					if (_ChildRefCount.TryGetValue(key, out newValue))
						_ChildRefCount[key] = newValue + value;
					else
						_ChildRefCount.Add(key, value);
				}
			}
			return _ChildRefCount;
		}
		public string GetSummary(TreeListNode node) {
			// Counts direct children only: 1 gives "1 issue", 0 gives "0 issues" and 3 gives "3
			// issues".
			int count = (node != null) ? node.Nodes.Count : 0;
			if (count == 1)
				return "1 issue";
			return string.Format("{0} issues", count);
		}
		/// <summary>
		/// Providers match by display name, ignoring case; a null name on either side never
		/// matches.
		/// </summary>
		public static bool ProviderEquals(IssueProviderNodeInfo firstInfo, IssueProviderNodeInfo secondInfo) {
			if (firstInfo == null || secondInfo == null)
				return false;
			string firstName = firstInfo._IssueProviderName;
			string secondName = secondInfo._IssueProviderName;
			return (firstName != null && secondName != null && string.Compare(firstName, secondName, true) == 0);
		}
		public LanguageElement GetNearestElement() {
			return null;
		}
		/// <summary>
		/// The display name is the key AddParentElement uses to look the node up in the NodeCache.
		/// </summary>
		public object GetNodeCacheKey() {
			return _IssueProviderName;
		}
		public bool HasSameInfo(INodeInfo checkInfo) {
			return ProviderEquals(this, checkInfo as IssueProviderNodeInfo);
		}
		#endregion
		#region Properties
		public Image Icon {
			get { return _IconsList.Images["provider"]; }
		}
		public Color CenterTextColor {
			get { return Color.Magenta; }
		}
		public NodeType NodeType {
			get { return NodeType.ReferenceType; }
		}
		public string LanguageID {
			get { return "*Neutral*"; }
		}
		public SourceFile File {
			get { return null; }
		}
		public SourceRange Range {
			get { return SourceRange.Empty; }
		}
		public string Text {
			get { return _IssueProviderName; }
		}
		public string QuickText {
			get { return "*Neutral*"; }
		}
		public string CenterText {
			get { return _IssueProviderName; }
		}
		public string LeftText {
			get { return ""; }
		}
		public string RightText {
			get { return ""; }
		}
		public string Description {
			get { return string.Empty; }
		}
		public bool IsNotSplit {
			get {
				return true;
			}
		}
		public TokenCollection Tokens {
			get { return null; }
		}
		#endregion

	}
}
