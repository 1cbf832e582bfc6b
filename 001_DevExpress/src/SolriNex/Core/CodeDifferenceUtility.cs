/*
 * Computes line-level differences between two texts as change records. CodeComparer splits both
 * texts into lines and marks equal line pairs, compared after trimming, in a grid. It then takes
 * the longest path found by GraphPathCollection and turns horizontal steps into AddRecs and
 * vertical steps into DeleteRecs. CodeChangeCollection numbers records of one kind on one line
 * through Koef, which ChangeRecComparer uses as a tie-break. On request, ChangeProcessor merges a
 * delete with a nearby add into a ModifyRec when the two lines look alike, judged by a
 * character-level diff from the same comparer.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;

using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// ModifiedLine indexes the new code and SourceLine the old; ModifiedCode is the text a marker
	/// shows. The protected constructor means records come only from the subclasses, all starting
	/// at Koef 0.
	/// </summary>
	public class ChangeRec
	{
		private int _Koef;
		private CodeChangeKind _ChangeKind;
		private int _ModifiedLine;
		private int _SourceLine;
		private string _ModifiedCode;
		private string _SourceCode;
		protected ChangeRec(CodeChangeKind changeKind, int modifiedLine, int sourceLine, string modifiedCode, string sourceCode)
		{
			_Koef = 0;
			_ChangeKind = changeKind;
			_ModifiedLine = modifiedLine;
			_SourceLine = sourceLine;
			_ModifiedCode = modifiedCode;
			_SourceCode = sourceCode;
		}
		private string[] ToStringAr(StringCollection col)
		{
			if (col == null || col.Count == 0)
				return new string[0];

			string[] strAr = new string[col.Count];
			for (int i = 0; i < col.Count; i++)
				strAr[i] = col[i];
			return strAr;
		}
		public TextViewLineMarker ToTextViewLineMarker(TextView view, SourcePoint restorePoint)
		{
			if (view == null)
				return null;
			if (_ModifiedLine == 0) 
				return new TextViewLineMarker(view, restorePoint, _ChangeKind, _ModifiedCode);
			return new TextViewLineMarker(view, restorePoint.Line + this._ModifiedLine, _ChangeKind, _ModifiedCode);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int Koef
		{
			get { return _Koef; }
			set { _Koef = value; }
		}
		public CodeChangeKind ChangeKind { get { return _ChangeKind; } }
		public int ModifiedLine
		{
			get { return _ModifiedLine; }
			set
			{
				if (_ModifiedLine == value) return;
				_ModifiedLine = value;
			}
		}
		public int SourceLine
		{
			get { return _SourceLine; }
			set
			{
				if (_SourceLine == value) return;
				_SourceLine = value;
			}
		}
		public string ModifiedCode
		{
			get { return _ModifiedCode; }
			set
			{
				if (_ModifiedCode == value) return;
				_ModifiedCode = value;
			}
		}
		public string SourceCode { get { return _SourceCode; } }
	}
	/// <summary>
	/// An added line has no source, hence SourceLine -1 and an empty SourceCode.
	/// </summary>
	public class AddRec : ChangeRec
	{
		public AddRec(int addedLine, string addedCode)
			: base(CodeChangeKind.Add, addedLine, -1, addedCode, string.Empty) { }
	}
	/// <summary>
	/// A source line deleted at a line of the new code; the deleted text is both its source and
	/// the text its marker shows.
	/// </summary>
	public class DeleteRec : ChangeRec
	{
		public DeleteRec(int modifiedLine, int sourceLine, string deletedCode)
			: base(CodeChangeKind.Delete, modifiedLine, sourceLine, deletedCode, deletedCode) { }
	}
	/// <summary>
	/// A deleted line and the added line that replaces it, taken as one changed line, with the
	/// symbol-level changes between the two.
	/// </summary>
	public class ModifyRec : ChangeRec
	{
		private CodeChangeCollection _SymbolChanges;
		public ModifyRec(int modifiedLine, int sourceLine, string modifiedCode, string sourceCode, CodeChangeCollection symbolChanges)
			: base(CodeChangeKind.Modify, modifiedLine, sourceLine, modifiedCode, sourceCode)
		{
			_SymbolChanges = symbolChanges;
		}
		public CodeChangeCollection SymbolChanges { get { return _SymbolChanges; } }
	}
	public class CodeChangeCollection : CollectionBase
	{
		#region Private methods
		private void TransformToModifyChange(ChangeRec currentChange, ChangeRec nextChange)
		{
		}
		#endregion Private methods
		public int AddChangeRec(ChangeRec changeRec)
		{
			if (Find(changeRec) != null) return -1;
			ChangeRec add = null;
			foreach (ChangeRec change in this)
				if (change.ModifiedLine == changeRec.ModifiedLine && change.ChangeKind == changeRec.ChangeKind &&
					(add == null || change.Koef > add.Koef))
					add = change;
			if (add != null)
				changeRec.Koef = add.Koef + 1;
			return this.List.Add(changeRec);
		}
		public int IndexOf(ChangeRec changeRec)
		{
			for (int i = 0; i < List.Count; i++)
				if (this[i] == changeRec) return i;
			return -1;
		}
		public void Remove(ChangeRec changeRec)
		{
			List.Remove(changeRec);
		}
		public ChangeRec Find(ChangeRec changeRec)
		{
			foreach (ChangeRec change in this)
				if (change == changeRec) return change;
			return null;
		}
		public ChangeRec Find(int modifiedLine, CodeChangeKind changeKind)
		{
			foreach (ChangeRec change in this)
			{
				if (change.ModifiedLine == modifiedLine && change.ChangeKind == changeKind)
					return change;
			}
			return null;
		}
		public bool Contains(ChangeRec changeRec) { return Find(changeRec) != null; }
		public void Sort()
		{
			InnerList.Sort(new ChangeRecComparer());
		}
		public void DefineModifyChanges()
		{
		}
		public ChangeRec this[int index]
		{
			get { return (ChangeRec)List[index]; }
			set { List[index] = value; }
		}
	}
	public class ChangeProcessor
	{
		/// <summary>
		/// With INT_MaxLineLength this sets the HasLowChangesNumber threshold: changes * 100 /
		/// length must stay below 50.
		/// </summary>
		private const int INT_DifferecesCount = 50;
		private const int INT_MaxLineLength = 100;
		/// <summary>
		/// Shared by all calls with default settings, for the character-level diff in
		/// GetSymbolChanges.
		/// </summary>
		private static CodeComparer _Comparer;

		static ChangeProcessor()
		{
			_Comparer = new CodeComparer();
		}
		/// <summary>
		/// An empty string when the text starts with a space.
		/// </summary>
		static private string GetFirstWord(string text)
		{
			int index = text.IndexOf(" ");
			if (index < 0)
				return text;
			return text.Substring(0, index);
		}
		/// <summary>
		/// Case-insensitive. True when the added line contains the whole deleted line or its first
		/// word: deleting "Foo bar" and adding "foo(x)" matches on "foo".
		/// </summary>
		static private bool HasCommonText(string delStr, string addStr)
		{
			delStr = delStr.ToLower();
			addStr = addStr.ToLower();

			if (addStr.IndexOf(delStr) >= 0)
				return true;

			string delFirstWord = GetFirstWord(delStr);
			if (SolriNex.StrUtil.IsNullOrEmpty(delFirstWord)) return false;

			return addStr.IndexOf(delFirstWord) >= 0;
		}
		/// <summary>
		/// Adds and deletes are counted apart and the larger count wins: two deletes and three adds
		/// give 3.
		/// </summary>
		static private int GetChangesCount(CodeChangeCollection changes)
		{
			if (changes == null || changes.Count == 0) return 0;

			int delCount = 0;
			int addCount = 0;
			for (int i = 0, size = changes.Count; i < size; i++)
			{
				CodeChangeKind codeChangeKind = changes[i].ChangeKind;
				switch (codeChangeKind)
				{
					case CodeChangeKind.Add:
						addCount++;
						break;
					case CodeChangeKind.Delete:
						delCount++;
						break;
				}
			}
			return Math.Max(addCount, delCount);
		}
		/// <summary>
		/// Empty code is never low and zero changes always is. With integer division, 20 characters
		/// and 9 changes give 900 / 20 = 45, true; 10 changes give 50, false.
		/// </summary>
		static private bool HasLowChangesNumber(string code, CodeChangeCollection symbolChanges)
		{
			if (SolriNex.StrUtil.IsNullOrEmpty(code)) return false;
			int changesCount = GetChangesCount(symbolChanges);
			if (changesCount == 0) return true;
			return (changesCount * INT_MaxLineLength / code.Length < INT_DifferecesCount);
		}
		/// <summary>
		/// One-character elements make the line comparer diff characters; since it trims each
		/// element, any two whitespace characters compare equal.
		/// </summary>
		static private string[] GetSymbols(string text)
		{
			if (SolriNex.StrUtil.IsNullOrEmpty(text)) return new string[0];
			int length = text.Length;
			string[] strAr = new string[length];
			for (int i = 0; i < length; i++)
				strAr[i] = text[i].ToString();
			return strAr;
		}
		static private CodeChangeCollection GetSymbolChanges(string del, string add)
		{
			string[] symDel = GetSymbols(del);
			string[] symAdd = GetSymbols(add);
			return _Comparer.GetChanges(symDel, symAdd);
		}
		/// <summary>
		/// Uses each record's ModifiedCode, which for a DeleteRec is the deleted text. Empty text
		/// on either side gives false with symbolChanges null; otherwise symbolChanges is filled
		/// even when the result is false.
		/// </summary>
		static private bool CanTransformToModifiedRec(ChangeRec deleteRec, ChangeRec addRec, out CodeChangeCollection symbolChanges)
		{
			symbolChanges = null;
			if (deleteRec == null || addRec == null) return false;
			string deleteStr = deleteRec.ModifiedCode;
			string addStr = addRec.ModifiedCode;
			if (SolriNex.StrUtil.IsNullOrEmpty(deleteStr) || SolriNex.StrUtil.IsNullOrEmpty(addStr))
				return false;
			symbolChanges = GetSymbolChanges(deleteStr, addStr);
			return HasCommonText(deleteStr, addStr) ||
				HasLowChangesNumber(deleteStr, symbolChanges);
		}
		/// <summary>
		/// Takes the added line's position and text, and the deleted line's source line and text.
		/// </summary>
		static private ChangeRec TransformToModifyRec(ChangeRec del, ChangeRec add, CodeChangeCollection symbolChanges)
		{
			if (del == null || add == null) return null;
			return new ModifyRec(add.ModifiedLine, del.SourceLine,
				add.ModifiedCode, del.SourceCode, symbolChanges);
		}
		static private int GetCorrectionNumber(CodeChangeCollection changes, ChangeRec rec)
		{
			if (changes == null || rec == null || rec.ChangeKind != CodeChangeKind.Delete)
				return 0;

			int sourceLine = rec.SourceLine;
			int modifiedLine = rec.ModifiedLine;

			if (modifiedLine >= sourceLine)
				return 0;

			int corrNumber = 0;

			for (int i = 0, count = changes.Count; i < count; i++)
			{
				if (changes[i].ModifiedLine == rec.ModifiedLine &&
					changes[i].SourceLine < rec.SourceLine &&
					changes[i].ChangeKind == rec.ChangeKind)
					corrNumber++;
			}
			return corrNumber;
		}
		/// <summary>
		/// Null or empty input comes back as is. Non-deletes are copied, and a delete is merged
		/// with the add at its corrected line when CanTransformToModifiedRec agrees. The paired add
		/// is removed from the caller's collection itself, and Count is reread on every pass.
		/// </summary>
		public static CodeChangeCollection ProcessModifiedChanges(CodeChangeCollection changes)
		{
			if (changes == null || changes.Count == 0)
				return changes;
			CodeChangeCollection newChanges = new CodeChangeCollection();

			for (int i = 0; i <= changes.Count - 1; i++)
			{
				ChangeRec curChange = changes[i];
				if (curChange.ChangeKind != CodeChangeKind.Delete)
				{
					newChanges.AddChangeRec(curChange);
					continue;
				}
				CodeChangeCollection symbolChanges;
				ChangeRec nextChange = changes.Find(curChange.ModifiedLine + GetCorrectionNumber(changes, curChange), CodeChangeKind.Add);
				if (nextChange != null && CanTransformToModifiedRec(curChange, nextChange, out symbolChanges))
				{
					ChangeRec modifyRec = TransformToModifyRec(curChange, nextChange, symbolChanges);
					newChanges.AddChangeRec(modifyRec);
					changes.Remove(nextChange);
				}
				else
					newChanges.AddChangeRec(curChange);
			}
			return newChanges;
		}
	}
	/// <summary>
	/// Null sorts first; then ModifiedLine decides, then Koef for records of the same kind, and
	/// otherwise the Delete goes first.
	/// </summary>
	public class ChangeRecComparer : IComparer
	{
		public int Compare(object x, object y)
		{
			ChangeRec aRec1 = x as ChangeRec;
			ChangeRec aRec2 = y as ChangeRec;
			if (aRec1 == null && aRec2 == null)
				return 0;
			if (aRec1 != null && aRec2 == null)
				return 1;
			if (aRec1 == null && aRec2 != null)
				return -1;
			if (aRec1.ModifiedLine > aRec2.ModifiedLine)
				return 1;
			if (aRec1.ModifiedLine < aRec2.ModifiedLine)
				return -1;
			if (aRec1.ChangeKind == aRec2.ChangeKind)
			{
				if (aRec1.Koef < aRec2.Koef)
					return -1;
				else if (aRec1.Koef > aRec2.Koef)
					return 1;
				else
					return 0;
			}
			else
				if (aRec1.ChangeKind == CodeChangeKind.Delete)
					return -1;
				else
					return 1;
		}
	}

	public class CodeComparer
	{
		private SpaceConsideringMode _SpaceConsideringMode;
		private CharCaseConsideringMode _CharCaseConsideringMode;

		public CodeComparer()
		{
			// By default lines compare after trimming outer whitespace.
			_SpaceConsideringMode = SpaceConsideringMode.NotConsiderSpaces;
			_CharCaseConsideringMode = CharCaseConsideringMode.ConsiderCharCase;
		}
		#region Private methods
		private StringCollection ToStringCollection(string text)
		{
			StringCollection col = new StringCollection();
			if (text == null || text == string.Empty)
				return col;
			string[] strings = StringHelper.SplitLines(text, true);
			for (int i = 0; i < strings.Length; i++)
				col.Add(strings[i]);
			return col;
		}

		private int[][] GetEmptyGraph(int horzLength, int vertLength)
		{
			if (horzLength < 0 || vertLength < 0)
				return null;
			int[][] graph = new int[vertLength][];
			for (int i = 0; i < vertLength; i++)
			{
				graph[i] = new int[horzLength];
				for (int j = 0; j < horzLength; j++)
					graph[i][j] = 0;
			}
			return graph;
		}
		/// <summary>
		/// Ordinal and case-sensitive; trimming drops only leading and trailing whitespace, so
		/// inner spacing still counts.
		/// </summary>
		private bool CompareLines(string srcLine, string destLine)
		{
			if (_SpaceConsideringMode == SpaceConsideringMode.NotConsiderSpaces)
			{
				srcLine = srcLine.Trim();
				destLine = destLine.Trim();
			}
			return (srcLine == destLine);
		}
		private int[][] OldPrepareGraph(string[] srcCode, string[] destCode)
		{
			if (srcCode == null && destCode == null) return null;
			if (srcCode == null && destCode != null)
				return GetEmptyGraph(1, destCode.Length + 1);
			if (srcCode != null && destCode == null)
				return GetEmptyGraph(srcCode.Length + 1, 1);

			int m = destCode.Length;
			int n = srcCode.Length;
			int[][] A = GetEmptyGraph(m + 1, n + 1);
			for (int i = n - 1; i >= 0; i--)
			{
				for (int j = m - 1; j >= 0; j--)
				{
					if (CompareLines(destCode[j], srcCode[i]))
						A[i][j] = 1 + A[i + 1][j + 1];
					else
						A[i][j] = Math.Max(A[i + 1][j], A[i][j + 1]);
				}
			}
			return A;
		}
		/// <summary>
		/// Rows follow old lines and columns new lines, with a leading zero row and column; cell
		/// [i][j] is 1 when old line i-1 equals new line j-1. Old "a","b" against new "b" gives a 3
		/// by 2 grid with only [2][1] set.
		/// </summary>
		private int[][] PrepareGraph(string[] srcCode, string[] destCode)
		{
			if (srcCode == null && destCode == null) return null;
            int[][] graph = GetEmptyGraph(destCode.Length + 1, srcCode.Length + 1);
			for (int i = 0; i < graph.Length; i++)
			{
				for (int j = 0; j < graph[i].Length; j++)
				{
					if (i == 0 || j == 0)
						graph[i][j] = 0;
					else
					{
						if (CompareLines(srcCode[i - 1], destCode[j - 1]))
							graph[i][j] = 1;
						else
							graph[i][j] = 0;
					}
				}
			}
			return graph;
		}
		/// <summary>
		/// Null only when both sides are null or empty.
		/// </summary>
		private GraphPathCollection GetPaths(string[] srcCode, string[] destCode)
		{
			if (srcCode == null || srcCode.Length == 0)
				if (destCode == null || destCode.Length == 0) return null;
			int[][] graph = PrepareGraph(srcCode, destCode);
			return GraphPathCollection.FillLongestPaths(graph);
		}
		/// <summary>
		/// Line indexes the old code and Column the new. A step along a row gives an add: (2,3) to
		/// (2,4) yields AddRec(3, destCode[3]). A step down a column gives a delete: (2,3) to (3,3)
		/// yields DeleteRec(3, 2, srcCode[2]). Diagonal steps add nothing.
		/// </summary>
		private CodeChangeCollection ToCodeChangeCollection(string[] srcCode, string[] destCode, GraphPath aPath)
		{
			CodeChangeCollection col = new CodeChangeCollection();
			if (aPath == null || aPath.ElementsCount == 0)
				return col;
			for (int i = 1; i < aPath.ElementsCount; i++)
			{
				ChangeRec changeRec = null;
				PathPoint curPoint = (PathPoint)aPath.PathElements[i - 1];
				PathPoint nextPoint = (PathPoint)aPath.PathElements[i];
				if (curPoint.Line == nextPoint.Line && curPoint.Column < nextPoint.Column)
					changeRec = new AddRec(curPoint.Column, destCode[curPoint.Column]);
				else
					if (curPoint.Line < nextPoint.Line && curPoint.Column == nextPoint.Column)
						changeRec = new DeleteRec(curPoint.Column, curPoint.Line, srcCode[curPoint.Line]);
				if (changeRec != null)
					col.AddChangeRec(changeRec);
			}
			return col;
		}
		#endregion Private methods
		public CodeChangeCollection GetChanges(StringCollection srcCode, StringCollection destCode)
		{
			string[] srcCodeAr = new string[srcCode.Count];
			string[] destCodeAr = new string[destCode.Count];
			srcCode.CopyTo(srcCodeAr, 0);
			destCode.CopyTo(destCodeAr, 0);
			return GetChanges(srcCodeAr, destCodeAr);
		}
		public CodeChangeCollection GetChanges(string srcCode, string destCode)
		{
			return GetChanges(srcCode, destCode, false);
		}
		public CodeChangeCollection GetChanges(string srcCode, string destCode, bool processModifiedLines)
		{
			string[] srcCodeAr = StringHelper.SplitLines(srcCode, true);
			string[] destCodeAr = StringHelper.SplitLines(destCode, true);
			return GetChanges(srcCodeAr, destCodeAr, processModifiedLines);
		}
		public CodeChangeCollection GetChanges(string[] srcCode, string[] destCode)
		{
			return GetChanges(srcCode, destCode, false);
		}
		/// <summary>
		/// Returns an empty collection when there is no path, no longest path or no change; merging
		/// runs only if processModifiedLines is set.
		/// </summary>
		public CodeChangeCollection GetChanges(string[] srcCode, string[] destCode, bool processModifiedLines)
		{
			CodeChangeCollection col = new CodeChangeCollection();
			GraphPathCollection paths = GetPaths(srcCode, destCode);
			if (paths == null || paths.Count == 0)
				return col;
			GraphPath aPath = paths.GetLongestPath();
			if (aPath == null)
				return col;
			col = ToCodeChangeCollection(srcCode, destCode, aPath);
			if (col == null || col.Count == 0)
				return col;
			if (processModifiedLines)
				col = ChangeProcessor.ProcessModifiedChanges(col);
			return col;
		}
		public SpaceConsideringMode SpaceConsideringMode
		{
			get { return _SpaceConsideringMode; }
			set { _SpaceConsideringMode = value; }
		}
		public CharCaseConsideringMode CharCaseConsideringMode
		{
			get { return _CharCaseConsideringMode; }
			set { _CharCaseConsideringMode = value; }
		}
	}
}
