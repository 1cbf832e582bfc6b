namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils {
	/// <summary>
	/// An object that makes a copy of itself.
	/// </summary>
	public interface ICloneable<T> {
		T Clone();
	}
	/// <summary>
	/// An index type that converts to and from its int value, so generic searches can work on it.
	/// </summary>
	public interface IConvertToInt<T> {
		int ToInt();
		T FromInt(int value);
	}
}
