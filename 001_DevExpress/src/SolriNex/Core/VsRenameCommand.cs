/*
 * Runs the host's built-in Rename command for the active language. GetCommandID maps the language
 * to a command ID, with 0 meaning unsupported. Execute and IsAvailable both stop at 0 before
 * asking the host for the command identified by RenameCommandGUID and that ID.
 */
using System;
using DevExpress.SolriNex.Diagnostics.General;

namespace DevExpress.SolriNex.Core
{
  [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
  public sealed class VsRenameCommand
  {
    /// <summary>
    /// Parsing a constant declared below works, because a const is a compile-time value rather than
    /// a static field set in textual order.
    /// </summary>
    public static readonly Guid RenameGuid = new Guid(RenameCommandGUID);
    public const string RenameCommandGUID = "{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}";
    public const int VBRenameCommandID = 452;
    public const int CSRenameCommandID = 1550;

    private VsRenameCommand(){}

    internal static int GetCommandID()
    {
      int ID = 0;
      string activeLanguage = SolriNex.Language.Active;
      switch (activeLanguage)
      {
        case "Basic":
          ID = VBRenameCommandID; break;
        case "CSharp":
          ID = CSRenameCommandID; break;
        // Any other language, including null, logs an error and leaves the ID at 0.
        default:
          Log.SendError("Could not execute Rename command for language '{0}'", activeLanguage);
          break;
      }
      return ID;
    }

    public static bool Execute()
    {
      if (SolriNex.Refactoring.IsSmartTagActive)
        SolriNex.Refactoring.HideSmartTag();
      int commandID = GetCommandID();
      if (commandID == 0)
        return false;
      try
      {
        bool result = SolriNex.Command.Execute(VsRenameCommand.RenameCommandGUID, commandID);
        // Set only after the command returns, whether it reported success or not; an exception
        // skips it and yields false.
        SolriNex.Refactoring.SuppressActionHints = true;
        return result;
      }
      catch (Exception ex)
      {
        Log.SendException(string.Format("Execute RenameCommand failed. GUID: {0}, ID: {1}", VsRenameCommand.RenameCommandGUID, commandID), ex);
      }
      return false;
    }

    public static bool IsLanguageSupported(string languageID)
    {
      return languageID == "Basic";
    }

    public static bool IsAvailable
    {
      get 
      {
        if (!SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2005))
          return false;
        int commandID = GetCommandID();
        if (commandID == 0)
          return false;
        EnvDTE.Command command = SolriNex.ApplicationObject.Commands.Item(VsRenameCommand.RenameCommandGUID, commandID);
        return command.IsAvailable; 
      }
    }
  }
}
