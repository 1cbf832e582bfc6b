using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Loads the services registered with ParserServices on demand: RegisterDemandableItem names an item, Demand loads it.
	/// </summary>
	public interface ILoaderService {
		void RegisterDemandableItem(DemandType demandType, string name);
		void Demand(DemandType demandType, string name);
	}
}
