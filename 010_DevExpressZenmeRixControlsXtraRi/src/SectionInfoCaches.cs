namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// The caches of a document's section settings (margins, columns, page, general, page and
	/// line numbering) that the document model holds.
	/// </summary>
	public class MarginsInfoCache { }
	public class ColumnsInfoCache { }
	public class PageInfoCache { }
	public class GeneralSectionInfoCache { }
	public class PageNumberingInfoCache { }
	public class LineNumberingInfoCache { }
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
