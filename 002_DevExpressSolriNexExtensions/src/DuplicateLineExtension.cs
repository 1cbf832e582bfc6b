/*
 * Component that lets plug-ins answer duplicate-line requests. Callers build a
 * DuplicateLineEventArgs, pass it to TriggerGetDuplicateLineEvent, then read what the handlers
 * wrote into it.
 */
using System.ComponentModel;

namespace DevExpress.SolriNex.Extensions
{
	using DevExpress.SolriNex.Core;
	using DevExpress.SolriNex.StructuralParser;

	public delegate void GetDuplicateLineEventHandler(object sender, DuplicateLineEventArgs ea);

	public class DuplicateLineExtension : ExtensionBase
	{
		/// <summary>
		/// Null until InitializeComponent runs, which both constructors call.
		/// </summary>
		private System.ComponentModel.Container components = null;
		private event GetDuplicateLineEventHandler _GetDuplicateLine;
		public DuplicateLineExtension(System.ComponentModel.IContainer container)
		{
			container.Add(this);
			InitializeComponent();
		}

		public DuplicateLineExtension()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Disposes the designer container created in InitializeComponent before the base cleanup.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		protected override string ExtensionCategory
		{
			get{return "DuplicateLine";}
		}

		public event GetDuplicateLineEventHandler GetDuplicateLine
		{
			add { _GetDuplicateLine += value; }
			remove { _GetDuplicateLine -= value; }
		}

		/// <summary>
		/// With no handler the args come back untouched, so Found keeps its false default; several
		/// handlers share the same args.
		/// </summary>
		public void TriggerGetDuplicateLineEvent(DuplicateLineEventArgs ea)
		{
			if(_GetDuplicateLine != null)
				_GetDuplicateLine(this, ea);
		}
	}
}
