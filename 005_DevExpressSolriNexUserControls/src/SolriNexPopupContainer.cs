/*
 * SolriNexPopupContainer is a popup container that turns the Escape key into an EscapePressed
 * event. IsInputKey claims Escape for the control. ProcessKeyPreview raises the event for it and
 * does not pass that message to the base preview. Subscriptions are added and removed without
 * locks through a compare-exchange loop on the delegate field.
 */
using System.Windows.Forms;
using System;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using System.ComponentModel;
using System.Threading;

namespace DevExpress.SolriNex.UserControls
{
	[ToolboxItem(false)]
	public class SolriNexPopupContainer : PopupContainerControl
	{
		EventHandler _EscapePressed;
		public SolriNexPopupContainer()
		{
		}

		/// <summary>
		/// Adds no behaviour; it only forwards to the base class.
		/// </summary>
		public override bool PreProcessMessage(ref Message msg)
		{
			return base.PreProcessMessage(ref msg);
		}
		
		protected override bool IsInputKey(Keys keyData)
		{
			if(keyData == Keys.Escape)
				return true;
			return base.IsInputKey(keyData);
		}

		protected override bool ProcessKeyPreview(ref Message m)
		{
			if (m.Msg == 0x100)	// if key is being processed.
			{
				if (m.WParam.ToInt32() == 27)	// is escape key.
				{
					OnEscapePressed();
					// Returning false here skips the base key preview for this message.
					return false;
				}
			}
			return base.ProcessKeyPreview(ref m);
		}

		/// <summary>
		/// Public, so other code can raise the event directly; it does nothing when there are no
		/// subscribers.
		/// </summary>
		public void OnEscapePressed()
		{
			if (_EscapePressed != null)
				_EscapePressed(this, EventArgs.Empty);
		}

		public event EventHandler EscapePressed
		{
			add
			{
				EventHandler save;
				EventHandler newValue;
				do
				{
					save = _EscapePressed;
					newValue = (EventHandler)System.Delegate.Combine(_EscapePressed, value);
				} while (save != Interlocked.CompareExchange(ref _EscapePressed, newValue, save));
			}
			remove
			{
				EventHandler save;
				EventHandler newValue;
				do
				{
					save = _EscapePressed;
					newValue = (EventHandler)System.Delegate.Remove(_EscapePressed, value);
				} while (save != Interlocked.CompareExchange(ref _EscapePressed, newValue, save));
			}
		}
	}
}
