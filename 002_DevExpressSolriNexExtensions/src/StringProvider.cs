/*
 * Supplies a string produced on demand by the GetString event: each read of StringValue builds
 * fresh args, raises the event and returns the Value the handler left. With no GetString handler
 * the value is the empty string. Language support works alike, defaulting to true unless a
 * LanguageSupported handler decides otherwise.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    public class StringProvider : StringProviderBase
    {
        // Methods
        public StringProvider()
        {
        }

        public StringProvider(IContainer aContainer)
        {
            // Adding to the container hands this component's disposal to that container.
            aContainer.Add(this);
        }

        public override bool IsLanguageSupported(string languageID)
        {
            // With no handler the provider is available in every language.
            bool handled = true;
            if (this.LanguageSupported != null)
            {
                LanguageSupportedEventArgs ea = base.GetLanguageSupportedArgs(languageID);
                this.LanguageSupported(ea);
                // Whatever the handler leaves in Handled is the answer; its starting value comes
                // from GetLanguageSupportedArgs.
                handled = ea.Handled;
            }
            return handled;
        }

        // Events
        [Description("Handle this event to specify your custom string. You can also check the Value property of each element in the Parameters collection property of this StringProvider."), Category("ZenmeRix")]
        public event GetStringEventHandler GetString;

        [Category("ZenmeRix"), Description("Handle this optional event if you want to restrict your string provider to one or more programming languages. If you do not handle this event, the ZenmeRix makes your string provider available in all programming languages.")]
        public event LanguageSupportedEventHandler LanguageSupported;

        // Properties
        protected override string ExtensionCategory
        {
            get
            {
                return "String";
            }
        }

        public override string StringValue
        {
            get
            {
                string result = string.Empty;
                // The event is raised on every read, so a handler's work repeats each time
                // StringValue is read.
                if (this.GetString != null)
                {
                    GetStringEventArgs ea = base.GetStringArgs();
                    this.GetString(ea);
                    result = ea.Value;
                }
                return result;
            }
        }
    }
}
