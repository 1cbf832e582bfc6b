/*
 * Collects editor adornments for one document during a decoration pass, alongside a per-line
 * measurement helper. Each BaseDecorateEventArgs owns its own AdornmentSet. The Add methods route
 * each adornment to a named holder list, creating that list on first use, so handlers only append
 * and the caller reads Adornments afterward.
 */
using System;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform;

namespace DevExpress.SolriNex.Core
{
	public struct LineHeightMetrics
	{
		public static readonly LineHeightMetrics Empty;
		public readonly float Half;
		public readonly float Quarter;
		public readonly float ThreeQuarters;
		public readonly float Third;
		public readonly float TwoThirds;

		/// <summary>
		/// Float division keeps fractions: a lineHeight of 13 gives Half 6.5, Quarter 3.25,
		/// ThreeQuarters 9.75, Third about 4.33 and TwoThirds about 8.67.
		/// </summary>
		public LineHeightMetrics(int lineHeight)
		{
			Half = lineHeight / 2f;
			Quarter = lineHeight / 4f;
			ThreeQuarters = (lineHeight / 4f) * 3f;
			Third = lineHeight / 3f;
			TwoThirds = (lineHeight / 3f) * 2f;
		}
	}

	public abstract class BaseDecorateEventArgs : EventArgs
	{
		private TextDocument _TextDocument;
		private LanguageElement _FileNode;
		private AdornmentFactory _AdornmentFactory;
		private BindingManager _BindingManager;
		private AdornmentSet _Adornments;

		public BaseDecorateEventArgs(TextDocument document, AdornmentFactory factory, BindingManager bindingManager)
		{
			_AdornmentFactory = factory;
			_BindingManager = bindingManager;
			_Adornments = new AdornmentSet();
			SetValues(document);
		}


		protected internal virtual void ClearValues()
		{
			_TextDocument = null;
			_FileNode = null;
		}

		/// <summary>
		/// document must not be null, since its FileNode is read here. The node is captured at this
		/// point, and FileNode later returns this stored copy.
		/// </summary>
		protected internal virtual void SetValues(TextDocument document)
		{
			_TextDocument = document;
			_FileNode = document.FileNode;
		}

		public virtual void AddAdornment(AdornmentBase adornment)
		{
			AddAdornment("CR_Editor", adornment);
		}

    public virtual void AddForegroundAdornment(AdornmentBase adornment)
    {
      AddAdornment("CR_EditorForeground", adornment);
    }

    public virtual void AddOutliningAdornment(AdornmentBase adornment)
    {
      AddAdornment("CR_Outlining", adornment);
    }

    public virtual void AddBackgroundAdornment(AdornmentBase adornment)
    {
      AddAdornment("CR_EditorBackground", adornment);
    }

	  /// <summary>
	  /// A null adornment is ignored. Otherwise it is appended to the list registered under
	  /// holderName, which is created and added to the set when the set has none.
	  /// </summary>
	  public virtual void AddAdornment(string holderName, AdornmentBase adornment)
		{
			if (adornment == null) return;
			AdornmentList adornmentList = this.Adornments[holderName];
			if (adornmentList == null)
			{
				adornmentList = new AdornmentList();
				this.Adornments.Add(holderName, adornmentList);
			}
			adornmentList.Add(adornment);
		}

		#region properties
		public LanguageElement FileNode { get { return _FileNode; } }
		public TextDocument TextDocument { get { return _TextDocument; } }

		public BindingManager BindingManager { get { return _BindingManager; } }
		public AdornmentSet Adornments { get { return _Adornments; } }
		#endregion
	}
}
