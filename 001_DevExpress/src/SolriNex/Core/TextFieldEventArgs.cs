/*
 * Exposes a text field through a readonly public field that is set once in the constructor.
 */
using System;
using DevExpress.SolriNex.Core;
namespace DevExpress.SolriNex.Core
{
	public class TextFieldEventArgs : EventArgs
	{
		public readonly TextField TextField;

		public TextFieldEventArgs(TextField field)
			: base()
		{
			TextField = field;
		}
	}
}
