using System;

namespace DevExpress.SolriNex.Core
{
  #region ExpectedAttribute
  /// <summary>
  /// Specifies that you expect a certain exception to occur while executing the method.
  /// </summary>
  [AttributeUsage(AttributeTargets.Method, AllowMultiple=true, Inherited=false)]
  public sealed class ExpectedAttribute : Attribute
  {
		string _ExceptionTypeName;

    /// <summary>
    /// Initializes a new instance of the ExpectedAttribute class.
    /// </summary>
    /// <param name="exceptionType">Expected exception.</param>
    /// <exception cref="T:System.ArgumentNullException">exceptionType is a null reference.</exception>
    /// <exception cref="T:System.ArgumentException">exceptionType is not a descendent of System.Exception.</exception>
    public ExpectedAttribute(Type exceptionType)
    {
      if (exceptionType == null)
      {
        throw new ArgumentNullException("exceptionType");
      }

      // IsSubclassOf is false for the Exception type itself, so typeof(Exception) is rejected as
      // well as unrelated types.
      if (!exceptionType.IsSubclassOf(typeof(Exception)))
      {
        throw new ArgumentException(string.Format("Argument must be descendent of {0}.", typeof(Exception).FullName), "exceptionType");
      }
      // Only the full type name is stored, not the Type object, so comparisons are made by name.
      _ExceptionTypeName = exceptionType.FullName;
    }

    /// <summary>
    /// Gets the expected exception type name.
    /// </summary>
		public string ExceptionTypeName
		{
		  get { return _ExceptionTypeName; }
		}
  }
  #endregion

  #region IgnoreAttribute
  /// <summary>
  /// Specifies that the test or fixture should be ignored.
  /// </summary>
  [AttributeUsage(AttributeTargets.Method)]
  public sealed class IgnoreAttribute : Attribute
  {
    string _Reason;

    /// <summary>
    /// Initializes a new instance of the IgnoreAttribute class.
    /// </summary>
    public IgnoreAttribute()
    {
      SetReason(string.Empty);
    }

    /// <summary>
    /// Initializes a new instance of the IgnoreAttribute class with the given reason.
    /// </summary>
    /// <param name="reason">The reason for ignoring the test or fixture.</param>
    public IgnoreAttribute(string reason)
    {
      SetReason(reason);
    }

    void SetReason(string value)
    {
      _Reason = value;
      // Null becomes an empty string, so Reason is never null, whether it comes from a constructor
      // or the setter.
      if (_Reason == null)
      {
		    _Reason = string.Empty;
	    }
    }

    /// <summary>
    /// Gets or sets the reason for ignoring the test or fixture.
    /// </summary>
    public string Reason
    {
      get { return _Reason; }
      set { SetReason(value); }
    }
  }
  #endregion

  #region SetUpAttribute
  /// <summary>
  /// Indicates setup method if target method need special initialization.
  /// </summary>
  [AttributeUsage(AttributeTargets.Method)]
  public class SetUpAttribute : Attribute
  {}
  #endregion

}
