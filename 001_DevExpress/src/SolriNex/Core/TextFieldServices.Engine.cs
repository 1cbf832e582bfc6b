namespace DevExpress.SolriNex.Core
{
	public sealed partial class TextFieldServices
	{
		static ITextFieldEngine _Engine;
		/// <summary>
		/// The engine the host registers (InterfaceRegistration.RegisterTextFieldEngine).
		/// </summary>
		internal static ITextFieldEngine Engine
		{
			get { return _Engine; }
			set { _Engine = value; }
		}
	}
}
