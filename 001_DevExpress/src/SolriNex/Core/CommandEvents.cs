/*
 * Describes a command event by its group GUID string, numeric ID and optional in and out payloads,
 * and resolves the heavier details lazily. The EnvDTE Command object and the display name are each
 * fetched on first read and then cached. ToString joins the name, group, ID and payloads into one
 * line. The two concrete subclasses add only internal constructors, so only this assembly can
 * create instances.
 */
using System;
using DevExpress.ZenmeRix.Interop;
using EnvDTE;
using DevExpress.SolriNex.Diagnostics.Events;
using System.Text;

namespace DevExpress.SolriNex.Core
{
  public abstract class CommandEventArgs : EventArgs
  {
    #region Constants
    private const string STR_ToolsOptionsCommandGroup = "{5efc7975-14bc-11cf-9b2b-00aa00573819}";
    private const int INT_ToolsOptionsCommandID = 264;
    #endregion

    #region Fields
    private Command _CommandObject;
    /// <summary>
    /// This flag is set before the lookup, so a failed or null lookup is cached too. Without it,
    /// the Command getter would query the application again on every read.
    /// </summary>
    private bool _AttemptedToGetCommandObject;
    private string _CommandName;
    private string _CommandGroup;
    private int _CommandID;
    private object _CustomIn;
    private object _CustomOut;
    #endregion

    internal CommandEventArgs(string commandGroup, int commandID, object customIn, object customOut)
    {
      _CommandGroup = commandGroup;
      _CommandID = commandID;
      _CustomIn = customIn;
      _CustomOut = customOut;
    }
    #region Private
    /// <summary>
    /// Looks the command up in the application's command collection by group and ID. Any exception
    /// is logged as a warning and turned into null instead of propagating.
    /// </summary>
    private Command GetCommandObject()
    {
      _AttemptedToGetCommandObject = true;
      try
      {
        return SolriNex.ApplicationObject.Commands.Item(_CommandGroup, _CommandID);
      }
      catch
      {
        Log.SendWarning("Could not get EnvDTE.Command object for command '{0}:{1}'", _CommandGroup, _CommandID);
        return null;
      }
    }

    private string GetCommandName()
    {
      // new Guid throws FormatException when the stored group string is not a GUID, so both
      // CommandName and CommandGroup rely on that format.
      Guid commandGroup = new Guid(_CommandGroup);
      uint commandID = (uint)_CommandID;
      return VisualStudioCommands.GetCommandName(commandGroup, commandID);
    }
    #endregion

    #region Public
    public override string ToString()
    {
      // With a name "N", group G and ID 5, the result is "N (G:5)". With no name it is just "G:5".
      // ", In: x" and ", Out: y" follow only for non-null payloads.
      string result = this.CommandName;
      if (result == null)
        result = string.Empty;
      bool hasName = result.Length > 0;
      StringBuilder sb = new StringBuilder();
      sb.Append(result);
      if (hasName)
        sb.Append(" (");
      sb.Append(_CommandGroup);
      sb.Append(':');
      sb.Append(_CommandID);
      if (hasName)
        sb.Append(')');
      if (_CustomIn != null)
      {
        sb.Append(", In: ");
        sb.Append(_CustomIn);
      }
      if (_CustomOut != null)
      {
        sb.Append(", Out: ");
        sb.Append(_CustomOut);
      }
      return sb.ToString();
    }
    #endregion
    #region properties
    public Command Command
    {
      get
      {
        if (!_AttemptedToGetCommandObject)
          _CommandObject = this.GetCommandObject();
        return _CommandObject;
      }
    }

    public Guid CommandGroup
    {
      get { return new Guid(_CommandGroup); }
    }

    public int CommandID
    {
      get { return _CommandID; }
    }

    public string CommandName
    {
      get
      {
        // Only a non-null name is cached, so a null result from GetCommandName is computed again
        // on each read.
        if (_CommandName == null)
          _CommandName = GetCommandName();
        return _CommandName;
      }
    }

    public object CustomIn
    {
      get { return _CustomIn; }
    }

    public object CustomOut
    {
      get { return _CustomOut; }
    }

    public bool HasCustomIn
    {
      get { return _CustomIn != null; }
    }

    public bool HasCustomOut
    {
      get { return _CustomOut != null; }
    }

    public bool IsToolsOptions
    {
      // Compares parsed Guid values, so the letter case of the hex digits in the group string does
      // not affect the match.
      get { return this.CommandGroup == new Guid(STR_ToolsOptionsCommandGroup) && this.CommandID == INT_ToolsOptionsCommandID; }
    }
    #endregion
  }

  public class CommandExecutedEventArgs : CommandEventArgs
  {
    internal CommandExecutedEventArgs(string commandGroup, int commandID, object customIn, object customOut)
      : base(commandGroup, commandID, customIn, customOut)
    { }
  }

  [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
  public class AfterCommandExecuteEventArgs : CommandExecutedEventArgs
  {
    internal AfterCommandExecuteEventArgs(string commandGroup, int commandID, object customIn, object customOut)
      : base(commandGroup, commandID, customIn, customOut)
    { }
  }
}
