/*
 * Adds one "Test" verb to a BigFeedback component at design time; choosing it casts the designed
 * component to BigFeedback and calls Show with SolriNex.IDE.Handle.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	class BigFeedbackDesigner : ComponentDesigner
	{
		DesignerVerbCollection _Verbs;

		private void OnTest(object aSender, EventArgs ea)
		{
			BigFeedback BF = (BigFeedback)Component;
			BF.Show(SolriNex.IDE.Handle);
		}

		/// <summary>
		/// Gets the verbs supported by this designer.
		/// </summary>
		public override DesignerVerbCollection Verbs
		{
			get
			{
				// The collection is built once on first read and the same instance is returned
				// afterwards.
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
