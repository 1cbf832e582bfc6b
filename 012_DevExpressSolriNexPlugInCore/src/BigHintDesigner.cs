/*
 * Adds one "Test" verb to a BigHint component at design time. Running it builds a MessageHint at
 * the mouse position from the hint's title, text and user guide page, lays it out and shows it.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;

using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.PlugInCore
{
	internal class BigHintDesigner : ComponentDesigner
	{
		DesignerVerbCollection _Verbs;
		private void OnTest(object aSender, EventArgs ea)
		{
			BigHint hint = (BigHint)Component;
			Point mousePos = System.Windows.Forms.Cursor.Position;
			MessageHint messageHint = MessageHint.Create(mousePos, hint.Title, hint.Text, hint.UserGuidePage);
			messageHint.BestLayout();
			messageHint.Show();
		}
		public override DesignerVerbCollection Verbs
		{
			get 
			{
				// The collection is built on the first read and then cached, so every later read
				// returns the same collection and verb.
				if (_Verbs == null)
				{ 
					_Verbs = new DesignerVerbCollection();
					_Verbs.Add(new DesignerVerb("Test", new EventHandler(OnTest)));
				}
				return _Verbs;
			}
		}
	}	
}
