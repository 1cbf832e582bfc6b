/*
 * Gives a ShortcutsHint component a design-time "Test" verb. The verb passes the component to
 * SolriNex.Hints.ShowShortcutsHint with both flags true.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	class ShortcutsHintDesigner : ComponentDesigner
	{
		DesignerVerbCollection _Verbs;

		private void OnTest(object aSender, EventArgs ea)
		{
			ShortcutsHint SH = (ShortcutsHint)Component;
			SolriNex.Hints.ShowShortcutsHint(SH, true, true);
		}

		/// <summary>
		/// Gets the verbs supported by this designer.
		/// </summary>
		public override DesignerVerbCollection Verbs
		{
			get
			{
				// The verb list is created on first access and reused afterwards.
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
