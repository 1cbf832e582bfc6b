using System.Text;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Provide test assertion methods to test values.
	/// </summary>
	public sealed class Assert
	{
    #region Ctor
    Assert() { }
    #endregion

    #region Private Properties
    static string TestName {
      get {
        StringBuilder name = new StringBuilder();
        // When no test is running, the name is empty, so messages end with "at " followed by
        // nothing.
        if (SolriNex.Test.RunningTest != null) {
          TestInfo test = SolriNex.Test.RunningTest;
          if (test != null) {
            name.Append(test.Method.ToString());
            name.Append(" at ");
            name.Append(test.Target.ToString());
          }
        }
        return name.ToString();
      }
    }
    #endregion

    #region Private Functions
    static string GetFormattedMessage(string value, string expectedValue)
    {
        // The HTML report is produced first. If it is null or empty, the plain Expected/But was
        // text is used instead.
        string diff = ComparisonReportHelper.GetHTMLReport(expectedValue, value, true);
        if (SolriNex.StrUtil.IsNullOrEmpty(diff))
            return GetMessage(value, expectedValue);
        return string.Format("{0}\r\n\r\nat {1}", diff, TestName);
    }

    static string GetMessage(object value, object expectedValue)
    {
        return string.Format("Expected:\r\n\r\n{0}\r\n\r\nBut was:\r\n\r\n{1}\r\n\r\nat {2}",
          expectedValue, value, TestName);
    }

    static string GetMessage(string value, string expectedValue, ResultFormatOptions formatOptions)
    {
        // Whitespace is made visible using the active language's editor tab size, applied line by
        // line to both strings. A null string is left as null.
        if ((formatOptions & ResultFormatOptions.ShowWhitespace) == ResultFormatOptions.ShowWhitespace)
        {
            int tabSize = SolriNex.VSSettings.TextEditor[SolriNex.Language.Active].TabSize;
            if (value != null)
            {
                string[] lines = SolriNex.StrUtil.SplitLines(value);
                SolriNex.StrUtil.ShowWhitespace(lines, tabSize);
                value = SolriNex.StrUtil.JoinLines(lines);
            }
            if (expectedValue != null)
            {
                string[] lines = SolriNex.StrUtil.SplitLines(expectedValue);
                SolriNex.StrUtil.ShowWhitespace(lines, tabSize);
                expectedValue = SolriNex.StrUtil.JoinLines(lines);
            }
        }

        // HTML formatting is applied after the whitespace pass, so the HTML diff shows the markers
        // that pass added.
        if ((formatOptions & ResultFormatOptions.HtmlFormatting) == ResultFormatOptions.HtmlFormatting)
        {
            return GetFormattedMessage(value, expectedValue);
        }

        return GetMessage((object)value, (object)expectedValue);
    }
    #endregion

    #region Methods: Assert that a condition is met
    /// <summary>
    /// Checks the condition and fails if condition not satisfied.
    /// </summary>
    /// <param name="expression">expression that satisfies the condition.</param>
    public static void IsTrue(bool expression)
    {
      IsTrue(expression, string.Format("Assertion failed at {0}", TestName));
    }

    /// <summary>
    /// Checks the condition and fails if condition not satisfied.
    /// </summary>
    /// <param name="expression">expression that satisfies the condition.</param>
    /// <param name="message">error message</param>
    public static void IsTrue(bool expression, string message)
    {
      if (!expression)
      {
        Fail(message);
      }
    }

    /// <summary>
    /// Checks the condition and fails if condition not satisfied.
    /// </summary>
    /// <param name="expression">expression that satisfies the condition.</param>
    /// <param name="format">composite format string</param>
    /// <param name="args">Argument list to format.</param>
    public static void IsTrue(bool expression, string format, params object[] args)
    {
      IsTrue(expression, string.Format(format, args));
    }

    /// <summary>
    /// Checks the condition and fails if condition is satisfied.
    /// </summary>
    /// <param name="expression">expression that can never satisfy the condition.</param>
    public static void IsFalse(bool expression)
    {
      IsFalse(expression, string.Format("Assertion failed at {0}", TestName));
    }

    /// <summary>
    /// Checks the condition and fails if condition is satisfied.
    /// </summary>
    /// <param name="expression">expression that can never satisfy the condition.</param>
    /// <param name="message">error message</param>
    public static void IsFalse(bool expression, string message)
    {
      IsTrue(!expression, message);
    }

    /// <summary>
    /// Checks the condition and fails if condition is satisfied.
    /// </summary>
    /// <param name="expression">expression that can never satisfy the condition.</param>
    /// <param name="format">composite format string</param>
    /// <param name="args">Argument list to format.</param>
    public static void IsFalse(bool expression, string format, params object[] args)
    {
      IsTrue(!expression, string.Format(format, args));
    }

    /// <summary>
    /// Checks the object and fails if it is null.
    /// </summary>
    /// <param name="obj">object to test</param>
    public static void IsNotNull(object obj)
    {
      IsNotNull(obj, string.Format("Expected not null, but was null at {0}", TestName));
    }

    /// <summary>
    /// Checks the object and fails if it is null.
    /// </summary>
    /// <param name="obj">object to test</param>
    /// <param name="message">error message</param>
    public static void IsNotNull(object obj, string message)
    {
      IsTrue(obj != null, message);
    }

    /// <summary>
    /// Checks the object and fails if it is null.
    /// </summary>
    /// <param name="obj">object to test</param>
    /// <param name="format">composite format string</param>
    /// <param name="args">Argument list to format.</param>
    public static void IsNotNull(object obj, string format, params object[] args)
    {
      IsNotNull(obj, string.Format(format, args));
    }

    /// <summary>
    /// Checks the object and fails if it is not null.
    /// </summary>
    /// <param name="obj">object to test</param>
    public static void IsNull(object obj)
    {
      IsNull(obj, string.Format("Expected null, but was not null at {0}", TestName));
    }

    /// <summary>
    /// Checks the object and fails if it is not null.
    /// </summary>
    /// <param name="obj">object to test</param>
    /// <param name="message">error message</param>
    public static void IsNull(object obj, string message)
    {
      IsTrue(obj == null, message);
    }

    /// <summary>
    /// Checks the object and fails if it is not null.
    /// </summary>
    /// <param name="obj">object to test</param>
    /// <param name="format">composite format string</param>
    /// <param name="args">Argument list to format.</param>
    public static void IsNull(object obj, string format, params object[] args)
    {
      IsNull(obj, string.Format(format, args));
    }

    /// <summary>
    /// Checks the values and fails if they are not equal.
    /// </summary>
    /// <param name="value">actual value</param>
    /// <param name="expectedValue">expected value</param>
    public static void AreEqual(object value, object expectedValue)
    {
        AreEqual(value, expectedValue, GetMessage(value, expectedValue));
    }

    public static void AreEqual(string value, string expectedValue, ResultFormatOptions formatOptions)
    {
        // The message is built eagerly, even when the values are equal, so it runs the whitespace
        // and HTML formatting each time.
        AreEqual((object)value, (object)expectedValue, GetMessage(value, expectedValue, formatOptions));
    }

    /// <summary>
    /// Checks the values and fails if they are not equal.
    /// </summary>
    /// <param name="value">actual value</param>
    /// <param name="expectedValue">expected value</param>
    /// <param name="message">error message</param>
    public static void AreEqual(object value, object expectedValue, string message)
    {
      // This uses the static object.Equals, so two nulls are equal and a null compared with a
      // non-null is not. Otherwise the comparison goes to value.Equals.
      IsTrue(Equals(value, expectedValue), message);
    }

    /// <summary>
    /// Checks the values and fails if they are not equal.
    /// </summary>
    /// <param name="value">actual value</param>
    /// <param name="expectedValue">expected value</param>
    /// <param name="format">composite format string</param>
    /// <param name="args">Argument list to format.</param>
    public static void AreEqual(object value, object expectedValue, string format, params object[] args)
    {
      AreEqual(value, expectedValue, string.Format(format, args));
    }

    /// <summary>
    /// Checks the values and fails if they are equal.
    /// </summary>
    /// <param name="value">actual value</param>
    /// <param name="expectedValue">expected value</param>
    public static void AreNotEqual(object value, object expectedValue)
    {
      AreNotEqual(value, expectedValue, string.Format("{0} equals to {1} at {2}", value, expectedValue, TestName));
    }

    /// <summary>
    /// Checks the values and fails if they are equal.
    /// </summary>
    /// <param name="value">actual value</param>
    /// <param name="expectedValue">expected value</param>
    /// <param name="message">error message</param>
    public static void AreNotEqual(object value, object expectedValue, string message)
    {
      IsFalse(Equals(value, expectedValue), message);
    }

    /// <summary>
    /// Checks the values and fails if they are equal.
    /// </summary>
    /// <param name="value">actual value</param>
    /// <param name="expectedValue">expected value</param>
    /// <param name="format">composite format string</param>
    /// <param name="args">Argument list to format.</param>
    public static void AreNotEqual(object value, object expectedValue, string format, params object[] args)
    {
      AreNotEqual(value, expectedValue, string.Format(format, args));
    }

    /// <summary>
    /// Fails the test.
    /// </summary>
    public static void Fail()
    {
      Fail(string.Format("{0} has failed.", TestName));
    }

    /// <summary>
    /// Fails the test with the given message.
    /// </summary>
    /// <param name="message">error message</param>
    /// <exception cref="DevExpress.SolriNex.Core.TestException">Always. See message.</exception>
    public static void Fail(string message)
    {
      // Every assertion failure ends here as a TestException.
      throw new TestException(message);
    }

    /// <summary>
    /// Fails the test with the given message.
    /// </summary>
    /// <param name="format">composite format string</param>
    /// <param name="args">Argument list to format.</param>
    /// <exception cref="DevExpress.SolriNex.Core.TestException">Always. See message.</exception>
    public static void Fail(string format, params object[] args)
    {
      Fail(string.Format(format, args));
    }
    #endregion
  }
}
