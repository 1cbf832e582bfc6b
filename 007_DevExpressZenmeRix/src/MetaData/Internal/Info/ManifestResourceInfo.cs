/*
 * Wraps one manifest resource row of an assembly; the constructor looks the row up by token and
 * links it back to this wrapper, and the row's name serves both as Name and as the display text.
 */
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info
{
	//////////////////////////////////////////////////
	//
	// DevExpress.ZenmeRix.MetaData.Internal.Info.ManifestResourceInfo
	//
	//////////////////////////////////////////////////
	internal class ManifestResourceInfo
		: AssemblyItem, IManifestResourceInfo
	{
		//////////////////////////////////////////////////
		//
		// Fields.
		//

		private MetaDataManifestResourceRow m_Row;


		//////////////////////////////////////////////////
		//
		// Constructors.
		//

		public ManifestResourceInfo(
			MetaDataScope scope,
			uint token,
			AssemblyInfo assembly
			)
			: base(scope, token, assembly)
		{
			this.m_Row = Scope.FindRowByToken(Token) as MetaDataManifestResourceRow;
			// The wrappers here all set this back link, so a row can lead to the object built for
			// it.
			this.m_Row.ParentInfo = this;
		}


		//////////////////////////////////////////////////
		//
		// Public methods.
		//

		public override void BuildDisplayText(System.Text.StringBuilder builder,
			DisplayTextOptions options)
		{
			builder.Append(this.m_Row.Name);
		}


		//////////////////////////////////////////////////
		//
		// Properties.
		//

		public override string Name
		{
			get { return this.m_Row.Name; }
		}
	}
}
