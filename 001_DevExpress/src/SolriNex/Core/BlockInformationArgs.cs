/*
 * Mutable holder for a block's start and end tags and their source points, filled in by whoever
 * sets the properties.
 */
namespace DevExpress.SolriNex.Core
{
	using DevExpress.SolriNex.StructuralParser;

	public class BlockInformationArgs
	{
		/// <summary>
		/// Tags start as empty strings and points as SourcePoint.Empty, so an instance nobody has
		/// filled has no null tags.
		/// </summary>
		public BlockInformationArgs()
		{
			_BlockStartTag = string.Empty;
			_BlockEndTag = string.Empty;
			_BlockStartPoint = SourcePoint.Empty;
			_BlockEndPoint = SourcePoint.Empty;
		}

		private string _BlockStartTag;
		public string BlockStartTag
		{
			get { return _BlockStartTag; }
			set { _BlockStartTag = value; }
		}

		private string _BlockEndTag;
		public string BlockEndTag
		{
			get { return _BlockEndTag; }
			set { _BlockEndTag = value; }
		}

		private SourcePoint _BlockStartPoint;
		public SourcePoint BlockStartPoint
		{
			get { return _BlockStartPoint; }
			set { _BlockStartPoint = value; }
		}

		private SourcePoint _BlockEndPoint;
		public SourcePoint BlockEndPoint
		{
			get { return _BlockEndPoint; }
			set { _BlockEndPoint = value; }
		}
	}
}
