/*
 * Editor decoration event data whose AddAdornment also tags editor adornments with the holder
 * name.
 */
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core
{
	public class DecorateEditorEventArgs : BaseDecorateEventArgs
	{
		public DecorateEditorEventArgs(TextDocument document, AdornmentFactory factory, BindingManager bindingManager)
			: base(document, factory, bindingManager)
		{ }

		/// <summary>
		/// Holder is set only for an EditorAdornment with a non-empty holder name; every adornment
		/// still goes on to the base.
		/// </summary>
		public override void AddAdornment(string holderName, AdornmentBase adornment)
		{
			EditorAdornment editorAdornment = adornment as EditorAdornment;
			if (editorAdornment != null && !string.IsNullOrEmpty(holderName))
				editorAdornment.Holder = holderName;
			base.AddAdornment(holderName, adornment);
		}
	}
}
