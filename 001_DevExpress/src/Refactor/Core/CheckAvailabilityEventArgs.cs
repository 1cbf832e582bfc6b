/*
 * Records a provider's reply to an availability check: the availability value, a menu caption, a
 * hint caption and text, and any sub-menu items. The captions and hint text never hold null,
 * because ClearValues sets them empty and every setter turns null into an empty string. Available
 * and the obsolete IsAvailable read and write the same availability field.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.ErrorHandling;


namespace DevExpress.Refactor.Core
{
	public class CheckAvailabilityEventArgs : RefactoringEventArgs
	{
		private RefactoringAvailability _Availability;
		private string _MenuCaption;
		private string _HintCaption;
		private string _HintText;
		/// <summary>
		/// Created by its initializer, which runs before the base constructor calls the virtual
		/// ClearValues, so the Clear call there finds a list rather than null.
		/// </summary>
		private ArrayList _SubMenuItems = new ArrayList();

		internal CheckAvailabilityEventArgs()
		{
		}

		internal CheckAvailabilityEventArgs(string menuCaption, string hintCaption, string hintText)
		{
			// Repeats the reset the base constructor already made, then copies only non-null
			// arguments, so passing null for a caption leaves it empty.
			ClearValues();
			if (menuCaption != null)
				_MenuCaption = menuCaption;

			if (hintCaption != null)
				_HintCaption = hintCaption;

			if (hintText != null)
				_HintText = hintText;
		}

		internal override void ClearValues()
		{
			_Availability = RefactoringAvailability.NotAvailable;
			_MenuCaption = string.Empty;
			_HintCaption = string.Empty;
			_HintText = string.Empty;
			_SubMenuItems.Clear();
			base.ClearValues();
		}

		/// <summary>
		/// Copies the items into a new typed array in the order they were added; the array is empty
		/// when none were added.
		/// </summary>
		public SubMenuItem[] GetSubMenuItems()
		{
			return (SubMenuItem[])_SubMenuItems.ToArray(typeof(SubMenuItem));
		}

		public SubMenuItem AddSubMenuItem(string name)
		{
			SubMenuItem subMenuItem = new SubMenuItem(name);
			_SubMenuItems.Add(subMenuItem);
			return subMenuItem;
		}

		public SubMenuItem AddSubMenuItem(string name, string caption)
		{
			SubMenuItem subMenuItem = new SubMenuItem(name, caption);
			_SubMenuItems.Add(subMenuItem);
			return subMenuItem;
		}

		public SubMenuItem AddSubMenuItem(string name, string caption, string hintText)
		{
			SubMenuItem subMenuItem = new SubMenuItem(name, caption, hintText);
			_SubMenuItems.Add(subMenuItem);
			return subMenuItem;
		}

		#region Public Properties
		[EditorBrowsableAttribute( EditorBrowsableState.Never )]
		public RefactoringAvailability Availability
		{
			get { return _Availability; }
			set
			{
				if (_Availability == value)
					return;
				_Availability = value;
			}
		}

    public string MenuCaption
    {
			get { return _MenuCaption; }
			set
			{
				if (value == null)
					value = string.Empty;
				_MenuCaption = value;
			}
    }

    public string HintCaption
    {
			get { return _HintCaption; }
			set
			{
				if (value == null)
					value = string.Empty;
				_HintCaption = value;
			}
    }

    public string HintText
    {
			get { return _HintText; }
			set
			{
				if (value == null)
					value = string.Empty;
				_HintText = value;
			}
    }

		public bool Available
		{
			get { return _Availability == RefactoringAvailability.Available; }
			// Setting false always stores NotAvailable, so any other availability value set
			// earlier is overwritten.
			set
			{
				if (value)
					_Availability = RefactoringAvailability.Available;
				else
					_Availability = RefactoringAvailability.NotAvailable;	
			}
		}

		[EditorBrowsableAttribute(EditorBrowsableState.Never), Obsolete("Use the Available property instead.")]
		public bool IsAvailable
		{
			get { return _Availability == RefactoringAvailability.Available; }
			set
			{
				if (value)
					_Availability = RefactoringAvailability.Available;
				else
					_Availability = RefactoringAvailability.NotAvailable;	
			}
		}
		#endregion
	}
}
