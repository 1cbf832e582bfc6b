namespace DevExpress.SolriNex.Common {
	/// <summary>
	/// Loads the services registered with ParserServices on demand: RegisterDemandableItem names an item, Demand loads it and tells how the demand ended.
	/// </summary>
	public interface ILoaderService {
		void RegisterDemandableItem(DemandType demandType, string name);
		DemandResult Demand(DemandType demandType, string name);
	}
}
