namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A code preview window as the content service hands it out (kept beside the content service contract)
	/// (ContentServices.GetCodePreviewWindowInstance): code lines added, then shown or hidden.
	/// </summary>
	public interface ICodePreviewWindowBase
	{
		void AddCode(string text);
		void ShowPreview();
		void HidePreview();
	}
}
