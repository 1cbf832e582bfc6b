namespace DevExpress.SolriNex.UserControls {
	public delegate void WebBrowserElementEventHandler(object sender, WebBrowserElementEventArgs ea);
}
