namespace DevExpress.SolriNex.Interop.EnvDTE
{
	/// <summary>
	/// The host's automation object as the plug-in core's settings service asks it, each call giving back
	/// an HRESULT instead of throwing: its events object. An application object that doesn't answer this
	/// interface fails the cast, which the caller takes as "not there".
	/// </summary>
	public interface DTE
	{
		int Events(out Events events);
	}

	/// <summary>
	/// The host's events object: a language's events object by name (e.g. "VBProjectItemsEvents"), which
	/// the host has only when that language is installed.
	/// </summary>
	public interface Events
	{
		int GetObject(string name, out object events);
	}
}
