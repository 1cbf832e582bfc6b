/*
 * Shows a smart tag in a text view, from a provider array or from a callback that supplies
 * providers, and hides or disposes it.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public interface ISmartTagManager
    {
        void Dispose();
        void Hide();
        void Show(TextView view, SmartTagProviderBase[] providers);
        void Show(TextView view, GetSmartTagProvidersHandler providersHandler);
        bool Visible { get; }
        bool MenuActive { get; }
        event EventHandler Accepted;
    }
}
