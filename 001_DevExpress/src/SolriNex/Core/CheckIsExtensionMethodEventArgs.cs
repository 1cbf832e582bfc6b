namespace DevExpress.SolriNex.Core
{
	#region USINGS
  using System;

  using DevExpress.SolriNex.StructuralParser;
	#endregion

	/// <summary>
	/// Allows you to intercept CheckIsExtensionMethod requests
	/// </summary>
	public class CheckIsExtensionMethodEventArgs : EventArgs
	{
		#region CONSTRUCTORS
    public CheckIsExtensionMethodEventArgs(ISourceTreeResolver resolver, IMethodElement method)
    {
      _Resolver = resolver;
      _Method = method;
    }
		#endregion

    private ISourceTreeResolver _Resolver;
    /// <summary>
    /// The source tree resolver being used to evaluate the method.
    /// </summary>
    public ISourceTreeResolver Resolver
    {
      get { return _Resolver; }
    }

    private IMethodElement _Method;
    /// <summary>
    /// The method being evaluated.
    /// </summary>
    public IMethodElement Method
    {
      get { return _Method; }
    }

    /// <summary>
    /// Defaults to false, so the method counts as an ordinary method unless a handler sets this.
    /// </summary>
    private bool _Result;
    /// <summary>
    /// The result of your determination of whether the method is an extension method.
    /// </summary>
    public bool Result
    {
      get { return _Result; }
      set { _Result = value; }
    }
	}
}
