namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The text fields service the façade creates and registers (SolriNex.TextFields).
	/// </summary>
	public sealed partial class TextFieldServices : Service
	{
		internal TextFieldServices()
		{
		}

		protected internal override string Name
		{
			get { return "TextFields"; }
		}
	}
}
