// Stand-in for the vendor platform's data helpers (DevExpress.ZenmeRix.Controls.Data): delegates that
// read and write one boolean option of an options object.
namespace DevExpress.ZenmeRix.Controls.Data {
	public delegate bool GetOptionValueDelegate<T>(T options);
	public delegate void SetOptionValueDelegate<T>(T options, bool value);
}
namespace DevExpress.ZenmeRix.Controls.Data {
	/// <summary>The mail-merge fields of a document: name and the data column it takes its value from.</summary>
	public class MailMergeFieldInfo {
		public string FieldName { get; set; }
		public string ColumnName { get; set; }
	}
	public class MailMergeFieldInfoCollection : System.Collections.Generic.List<MailMergeFieldInfo> { }
}
