/*
 * Reads and writes a TextSpan through reflection, so no compile-time reference to the TextManager
 * interop assembly is needed. The Type and each field's FieldInfo are looked up on first use and
 * cached in static fields shared by all proxies. GetRange and SetRange convert between the span's
 * zero-based lines and indexes and SourceRange's one-based ones.
 */
using System;
using System.Reflection;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Utils;

namespace DevExpress.ZenmeRix.VisualStudio
{
	internal class TextSpanProxy
	{
		private static Type g_Type;
		private static FieldInfo g_iStartLine;
		private static FieldInfo g_iStartIndex;
		private static FieldInfo g_iEndLine;
		private static FieldInfo g_iEndIndex;

		public TextSpanProxy()
			: this(null)
		{
		}
		public TextSpanProxy(object instance)
		{
			// Only the exact TextSpan type is accepted. Null is allowed and makes Instance create
			// a new span on first access.
			if (instance != null && instance.GetType() != TextSpanType)
				throw new ArgumentException(string.Format("'instance' must be of type, {0}.", TypeNames.Interops.TextManager.TextSpan), "instance");
			m_Instance = instance;
		}
		private static Type TextSpanType
		{
			get
			{
				if (g_Type == null)
					g_Type = ReflectionUtils.GetType(TypeNames.Interops.TextManager.TextSpan, AssemblyNames.Interops.TextManager);
				return g_Type;
			}
		}
		private static FieldInfo iStartLineField
		{
			get
			{
				if (g_iStartLine == null)
					g_iStartLine = TextSpanType.GetField("iStartLine");
				return g_iStartLine;
			}
		}
		private static FieldInfo iStartIndexField
		{
			get
			{
				if (g_iStartIndex == null)
					g_iStartIndex = TextSpanType.GetField("iStartIndex");
				return g_iStartIndex;
			}
		}
		private static FieldInfo iEndLineField
		{
			get
			{
				if (g_iEndLine == null)
					g_iEndLine = TextSpanType.GetField("iEndLine");
				return g_iEndLine;
			}
		}
		private static FieldInfo iEndIndexField
		{
			get
			{
				if (g_iEndIndex == null)
					g_iEndIndex = TextSpanType.GetField("iEndIndex");
				return g_iEndIndex;
			}
		}

		public SourceRange GetRange()
		{
			// Each value gains 1: a span with iStartLine 0, iStartIndex 4, iEndLine 2 and
			// iEndIndex 0 becomes SourceRange(1, 5, 3, 1).
			return new SourceRange(StartLine + 1,
				StartIndex + 1,
				EndLine + 1,
				EndIndex + 1);
		}
		public void SetRange(SourceRange range)
		{
			StartLine   = range.Start.Line - 1;
			StartIndex  = range.Start.Offset - 1;
			EndLine     = range.End.Line - 1;
			EndIndex    = range.End.Offset - 1;
		}

		private object m_Instance;
		/// <summary>
		/// Each accessor goes through Instance, so the span is created before the first read or
		/// write. Writes land in the object that Instance holds, so a caller who passed that object
		/// in sees them.
		/// </summary>
		public int StartLine
		{
			get { return (int)iStartLineField.GetValue(Instance); }
			set { iStartLineField.SetValue(Instance, value); }
		}
		public int StartIndex
		{
			get { return (int)iStartIndexField.GetValue(Instance); }
			set { iStartIndexField.SetValue(Instance, value); }
		}
		public int EndLine
		{
			get { return (int)iEndLineField.GetValue(Instance); }
			set { iEndLineField.SetValue(Instance, value); }
		}
		public int EndIndex
		{
			get { return (int)iEndIndexField.GetValue(Instance); }
			set { iEndIndexField.SetValue(Instance, value); }
		}

		public object Instance
		{
			get
			{
				if (m_Instance == null)
					m_Instance = Activator.CreateInstance(TextSpanType);
				return m_Instance; 
			}
		}
	}
}
