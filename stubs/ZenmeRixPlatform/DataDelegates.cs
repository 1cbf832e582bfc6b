// Stand-in for the vendor platform's data helpers (DevExpress.ZenmeRix.Controls.Data): delegates that
// read and write one boolean option of an options object.
namespace DevExpress.ZenmeRix.Controls.Data {
	public delegate bool GetOptionValueDelegate<T>(T options);
	public delegate void SetOptionValueDelegate<T>(T options, bool value);
}
namespace DevExpress.ZenmeRix.Controls.Data {
	/// <summary>A mail-merge field of a document.</summary>
	public class MailMergeFieldInfo { }
	public class MailMergeFieldInfoCollection : System.Collections.Generic.List<MailMergeFieldInfo> { }
}
