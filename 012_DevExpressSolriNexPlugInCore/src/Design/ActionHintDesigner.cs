/*
 * Adds one "Test" verb to an ActionHint component at design time, which points the hint at the
 * current mouse cursor position. The verb collection is created on the first read and reused after
 * that.
 */
using System;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.PlugInCore;

namespace DevExpress.SolriNex.PlugInCore.Design
{
	class ActionHintDesigner: ComponentDesigner
	{
		private DesignerVerbCollection _Verbs;
		private void OnTest(object aSender, EventArgs ea)
		{
			ActionHint hint = (ActionHint)Component;
			Point point = Cursor.Position;
			hint.PointTo(point);
		}
		public override DesignerVerbCollection Verbs
		{
			get
			{
				if (this._Verbs == null)
				{
					this._Verbs = new DesignerVerbCollection();
					this._Verbs.Add(new DesignerVerb("Test", new EventHandler(OnTest)));
				}
				return this._Verbs;
			}
		}
	}
}
