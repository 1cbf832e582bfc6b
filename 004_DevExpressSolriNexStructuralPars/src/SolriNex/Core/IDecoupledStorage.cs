namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// A settings store for one options page (001's DecoupledStorage implements it); projects and
	/// solutions hand out one for their own settings.
	/// </summary>
	public interface IDecoupledStorage {
	}
}
