using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
  public class SmartTagProvider : SmartTagProviderBase
  {
    /// <summary>
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.Container components = null;

    public SmartTagProvider()
    {
      // This call is required by the Windows.Forms Designer.
      InitializeComponent();
    }

    public SmartTagProvider(System.ComponentModel.IContainer container)
    {
      ///
      /// Required for Windows.Forms Class Composition Designer support
      ///
      container.Add(this);

      InitializeComponent();
    }

    #region Component Designer generated code
    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
    }
    #endregion

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      if (disposing)
      {
        if (components != null)
                    components.Dispose();
      }
      base.Dispose(disposing);
    }

    protected internal override string ExtensionCategory
    {
      // This must match SmartTagServices.ExtensionName, because Providers looks up extensions by
      // that string.
      get { return "SmartTags"; }
    }
    LanguageSupportedEventHandler LanguageSupportedEvent;

    /// <summary>
    /// Handle this optional event if you want to restrict your smart tag to one or more programming languages.If you do not handle this event, your smart tag will be available in all programming languages.
    /// </summary>
    [Category("Refactoring")]
    [Description("Handle this optional event if you want to restrict your smart tag to one or more programming languages. If you do not handle this event, your smart tag will be available in all programming languages.")]
    public event LanguageSupportedEventHandler LanguageSupported
    {
      add { LanguageSupportedEvent += value; }
      remove { LanguageSupportedEvent -= value; }
    }
    // The default behavior is to return
    // TRUE if the event is not handled.
    public override bool IsLanguageSupported(string languageID)
    {
      // Handled is set to true before the handlers run, so the language counts as supported unless
      // a handler sets it to false.
      LanguageSupportedEventArgs eventArgs = GetLanguageSupportedArgs(languageID);
      eventArgs.Handled = true;
      // When several handlers are attached, each one sees the value written by the one before it,
      // and the last writer decides.
      if (LanguageSupportedEvent != null)
        LanguageSupportedEvent(eventArgs);
      return eventArgs.Handled;
    }
  }
}
