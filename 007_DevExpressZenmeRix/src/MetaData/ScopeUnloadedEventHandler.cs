/*
 * Handler delegates for scope closed, loaded, opened and unloaded events, each taking a sender and
 * its matching args type.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public delegate void ScopeClosedEventHandler(object sender, ScopeClosedEventArgs e);
	public delegate void ScopeLoadedEventHandler(object sender, ScopeLoadedEventArgs e);
	public delegate void ScopeOpenedEventHandler(object sender, ScopeOpenedEventArgs e);
	public delegate void ScopeUnloadedEventHandler(object sender, ScopeUnloadedEventArgs e);
}
