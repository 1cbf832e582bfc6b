/*
 * Service named Location whose Current property returns a new default SourceLocation on every
 * read.
 */
namespace DevExpress.SolriNex.Core
{
	public sealed class LocationServices : Service
	{
		internal LocationServices() {}
		protected internal override string Name { get { return "Location"; } }
		public SourceLocation Current { get { return new SourceLocation(); } }
	}
}
