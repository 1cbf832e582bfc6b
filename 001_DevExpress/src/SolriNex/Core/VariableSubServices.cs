using System.ComponentModel;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
  /// <summary>
  ///   Provides access to named variables and their values. This set can be substituted with any arbitrary string.</summary>
  /// <example>
  ///   <para>"Copyright ©" + SolriNex.Variables.Subs["Year"] + SolriNex.Variables.Subs["UserName"] + "."
  ///   </para>
  ///   <para>After exporting this code snippet, the SolriNex.Variables.Subs.Set("Year", DateTime.Now.Year.ToString()) and SolriNex.Variables.Subs.Set("UserName", System.Environment.UserName) methods execute to set the values.
  ///   </para>
  ///   <para>Finally, the snippet returns the year followed by the user name.</para>
  /// </example>
  public sealed class VariableSubServices
  {
    /// <summary>
    ///   Removes all registered variables and their values.</summary>
    /// <example language="CSharp">
    ///   <para>The snippet below removes all Template Variables (Subs).</para>
    ///   <code>
    /// SolriNex.Variables.Subs.Clear();</code>
    /// </example>
    public void Clear(){ _Variables.Clear(); }

    /// <summary>Sets the value of the system variable parameter equal to the empty string.</summary>
    /// <param name="varName">
    ///   A string parameter that contains a variable name. This value cannot be null.</param>
    /// <example language="CSharp">
    ///   <para>The following example clears the value of the "Filename" system variable.</para>
    ///   <code>
    /// SolriNex.Variables.Subs.Clear("Filename");</code>
    /// </example>
    /// <exception cref="System.ArgumentNullException">if varName is null.</exception>
    public void Clear(string varName) { Set(varName, string.Empty); }

    /// <summary>Sets a system variable to a specified value.</summary>
    /// <param name="varName">
    ///   A string contains the name of the variable being changed. varName cannot be null.</param>
    /// <param name="newValue">
    ///   A string containing the value that will be assigned to the variable.</param>
    /// <example language="CSharp">
    ///   <para>The following statement changes the value of the "Filename" Template Variable.</para>
    ///   <code>
    /// SolriNex.Variables.Subs.Set("Filename", Path.GetFileNameWithoutExtension(SolriNex.Documents.ActiveTextDocument.Name));</code>
    /// </example>
    /// <exception cref="System.ArgumentNullException">if varName is null.</exception>
    public void Set(string varName, string newValue) { _Variables[varName] = newValue; }

    /// <summary>Gets the value assigned to a system variable.</summary>
    /// <param name="varName">
    ///   A string that contains the name of the system variable. varName cannot be null.</param>
    /// <returns>
    ///   A string containing the value of the system variable.</returns>
    /// <example language="CSharp">
    ///   <para>The following example returns the value assigned to the "Filename" system variable.</para>
    ///   <code>
    /// string oldFileName = SolriNex.Variables.Subs.Get("Filename");</code>
    /// </example>
    /// <exception cref="System.ArgumentNullException">if varName is null.</exception>
    public string Get(string varName) { return _Variables[varName] as string; }
    /// <summary>
    /// Hidden from IntelliSense but still public, so callers can read and change the raw table
    /// directly. Entries written here bypass Set and are returned by Get only when the value is a
    /// string.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public Hashtable Variables { get { return _Variables; } }
    /// <summary>
    /// Hashtable keys compare by string equality, so variable names are case-sensitive. Setting an
    /// existing name replaces its value rather than adding a duplicate.
    /// </summary>
    private Hashtable _Variables = new Hashtable();
  }
}
