using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// A section setting: values compared one by one, copied by Clone. Sizes are in document units.
	/// </summary>
	public abstract class SectionInfoBase<T> : ICloneable<T> where T : SectionInfoBase<T> {
		protected abstract IEnumerable<object> Values { get; }
		public T Clone() {
			return (T)MemberwiseClone();
		}
		public override bool Equals(object obj) {
			T other = obj as T;
			return other != null && System.Linq.Enumerable.SequenceEqual(Values, other.Values);
		}
		public override int GetHashCode() {
			int hash = 0;
			foreach (object value in Values)
				hash = hash * 31 + (value == null ? 0 : value.GetHashCode());
			return hash;
		}
	}
	public class SectionInfoCache<T> : UniqueItemsCache<T> where T : SectionInfoBase<T>, new() {
		protected override T CreateDefaultItem() {
			return new T();
		}
	}
	public class MarginsInfo : SectionInfoBase<MarginsInfo> {
		public int Left { get; set; } = 300;
		public int Right { get; set; } = 300;
		public int Top { get; set; } = 300;
		public int Bottom { get; set; } = 300;
		protected override IEnumerable<object> Values { get { return new object[] { Left, Right, Top, Bottom }; } }
	}
	public class ColumnsInfo : SectionInfoBase<ColumnsInfo> {
		public int ColumnCount { get; set; } = 1;
		public int Space { get; set; } = 150;
		protected override IEnumerable<object> Values { get { return new object[] { ColumnCount, Space }; } }
	}
	public class PageInfo : SectionInfoBase<PageInfo> {
		public int Width { get; set; } = 2550;
		public int Height { get; set; } = 3300;
		public bool Landscape { get; set; }
		protected override IEnumerable<object> Values { get { return new object[] { Width, Height, Landscape }; } }
	}
	public class GeneralSectionInfo : SectionInfoBase<GeneralSectionInfo> {
		public bool DifferentFirstPage { get; set; }
		protected override IEnumerable<object> Values { get { return new object[] { DifferentFirstPage }; } }
	}
	public class PageNumberingInfo : SectionInfoBase<PageNumberingInfo> {
		public int StartingPageNumber { get; set; } = 1;
		protected override IEnumerable<object> Values { get { return new object[] { StartingPageNumber }; } }
	}
	public class LineNumberingInfo : SectionInfoBase<LineNumberingInfo> {
		public int Start { get; set; } = 1;
		public int Step { get; set; }
		protected override IEnumerable<object> Values { get { return new object[] { Start, Step }; } }
	}
	public class MarginsInfoCache : SectionInfoCache<MarginsInfo> { }
	public class ColumnsInfoCache : SectionInfoCache<ColumnsInfo> { }
	public class PageInfoCache : SectionInfoCache<PageInfo> { }
	public class GeneralSectionInfoCache : SectionInfoCache<GeneralSectionInfo> { }
	public class PageNumberingInfoCache : SectionInfoCache<PageNumberingInfo> { }
	public class LineNumberingInfoCache : SectionInfoCache<LineNumberingInfo> { }
	/// <summary>
	/// The tab stop lists of the document's paragraphs.
	/// </summary>
	public class TabFormattingInfoCache : UniqueItemsCache<TabFormattingInfo> {
		protected override TabFormattingInfo CreateDefaultItem() {
			return new TabFormattingInfo(new TabInfo[0]);
		}
	}
	/// <summary>
	/// The strikeout line styles a document knows.
	/// </summary>
	public class StrikeoutRepository {
	}
}
