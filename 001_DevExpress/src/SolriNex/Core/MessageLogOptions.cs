/*
 * Holds the message-log settings, reads and writes them through DecoupledStorage under the
 * Diagnostics / Message Log page and the Settings section, and pushes them into the logging
 * classes. Load creates an instance with defaults, then overwrites each value from storage,
 * passing the matching default constant to every read. Save writes all five values back. SetAll
 * loads fresh settings and copies them onto static members of MasterLog, EventNexus and
 * ToolWindowsServices. Changes made to an instance therefore take effect only after Save followed
 * by SetAll.
 */
using System.Xml.Serialization;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.Diagnostics.Core;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	#region MessageLogOptions
  public class MessageLogOptions
  {
    #region Option Storage Defs
    private const string STR_Category = "Diagnostics";
    private const string STR_PageName = "Message Log";

    /// <summary>
    /// Defaults are 2000 log items with all four switches off. ResetToDefaults and the reads in
    /// LoadFrom both use them, so editing one constant changes both paths.
    /// </summary>
    private const int INT_MaxItemCountDefault = 2000;
    private const bool BOOL_LogVsCommands = false;
    private const bool BOOL_LogToolWindowInfo = false;
    private const bool BOOL_LogToDisk = false;
    private const bool BOOL_EnableLogging = false;

    /// <summary>
    /// Key names under which each value is written and read; SaveTo and LoadFrom must use the same
    /// key for a given value.
    /// </summary>
    private const string STR_Settings = "Settings";
    private const string STR_MaxItemCount = "MaxItemCount";
    private const string STR_LogVsCommands = "LogVsCommands";
    private const string STR_LogToolWindowInfo = "LogToolWindowInfo";
    private const string STR_LogToDisk = "LogToDisk";
    private const string STR_EnableLogging = "EnableLogging";
    #endregion

    #region Members
    int _MaxItemCount;
    bool _LogVsCommands;
    bool _LogToolWindowInfo;
    bool _LogToDisk;
    bool _EnableLogging;
    #endregion

    #region ctor/ResetToDefaults()
    public MessageLogOptions()
    {
      // Defaults are set first, so an instance is complete even when LoadFrom returns early on a
      // null storage.
      this.ResetToDefaults();
    }
    public void ResetToDefaults()
    {
      _MaxItemCount = INT_MaxItemCountDefault;
      _LogVsCommands = BOOL_LogVsCommands;
      _LogToolWindowInfo = BOOL_LogToolWindowInfo;
      _LogToDisk = BOOL_LogToDisk;
      _EnableLogging = BOOL_EnableLogging;
    }
    #endregion

    #region Save()
    public void Save()
    {
      // Opens its own storage for this category and page and disposes it once writing ends.
      using (DecoupledStorage Storage = new DecoupledStorage(STR_Category, STR_PageName))
        this.SaveTo(Storage);
    }
    public void SaveTo(DecoupledStorage storage)
    {
      // A null storage is ignored and nothing is written.
      if (storage == null)
        return;
      storage.WriteInt32(STR_Settings, STR_MaxItemCount, _MaxItemCount);
      storage.WriteBoolean(STR_Settings, STR_LogVsCommands, _LogVsCommands);
      storage.WriteBoolean(STR_Settings, STR_LogToolWindowInfo, _LogToolWindowInfo);
      storage.WriteBoolean(STR_Settings, STR_LogToDisk, _LogToDisk);
      storage.WriteBoolean(STR_Settings, STR_EnableLogging, _EnableLogging);
    }
    #endregion
    #region Load

    public void LoadFrom(DecoupledStorage storage)
    {
      // With a null storage every field keeps its current value, which through Load(storage) means
      // the defaults.
      if (storage == null)
        return;

      _MaxItemCount = storage.ReadInt32(STR_Settings, STR_MaxItemCount, INT_MaxItemCountDefault);
      _LogVsCommands = storage.ReadBoolean(STR_Settings, STR_LogVsCommands, BOOL_LogVsCommands);
      _LogToolWindowInfo = storage.ReadBoolean(STR_Settings, STR_LogToolWindowInfo, BOOL_LogToolWindowInfo);
      _LogToDisk = storage.ReadBoolean(STR_Settings, STR_LogToDisk, BOOL_LogToDisk);
      _EnableLogging = storage.ReadBoolean(STR_Settings, STR_EnableLogging, BOOL_EnableLogging);
    }
    /// <summary>
    /// Opens storage, builds options from it, then disposes the storage before the result is
    /// returned.
    /// </summary>
    public static MessageLogOptions Load()
    {
      using (DecoupledStorage Storage = new DecoupledStorage(STR_Category, STR_PageName))
        return Load(Storage);
    }
    public static MessageLogOptions Load(DecoupledStorage storage)
    {
      MessageLogOptions Result = new MessageLogOptions();
      Result.LoadFrom(storage);
      return Result;
    }

    #endregion
    #region static SetAll()
    /// <summary>
    /// Reads from storage, not from any existing instance, so unsaved changes on an instance are
    /// not applied.
    /// </summary>
    public static void SetAll()
    {
      MessageLogOptions Options = MessageLogOptions.Load();
      // MaxItemCount is passed on as stored; this class applies no range limit to it.
      MasterLog.SetCapacity(Options.MaxItemCount);
      MasterLog.LogToDisk =	Options.LogToDisk;
      MasterLog.EnableLoggingMessages = Options.EnableLogging;
      EventNexus.LogVsCommands = Options.LogVsCommands;
      ToolWindowsServices.LogToolWindowInfo = Options.LogToolWindowInfo;
    }
    #endregion
    #region Properties
    public int MaxItemCount
    {
      get { return _MaxItemCount; }
      set { _MaxItemCount = value; }
    }
    public bool LogVsCommands
    {
      get { return _LogVsCommands; }
      set { _LogVsCommands = value; }
    }
    public bool LogToolWindowInfo
    {
      get { return _LogToolWindowInfo; }
      set { _LogToolWindowInfo = value; }
    }
    public bool LogToDisk
    {
      get { return _LogToDisk; }
      set { _LogToDisk = value; }
    }
    public bool EnableLogging
    {
      get { return _EnableLogging; }
      set { _EnableLogging = value; }
    }

    #endregion
  }
	#endregion
}
