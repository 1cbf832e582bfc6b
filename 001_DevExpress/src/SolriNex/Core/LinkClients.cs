namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Decides which characters may be typed into a linked type name.
	/// </summary>
	public interface ITypeLinkClient : ILinkClient
	{
	}

	/// <summary>
	/// Decides which characters may be typed into linked text.
	/// </summary>
	public interface ITextLinkClient : ILinkClient
	{
	}
}
