/*
 * Event data that carries the custom initialization string passed to an options page's
 * CustomInitialization handlers.
 */
using System;

namespace DevExpress.SolriNex.Core {
  public class CustomInitializationEventArgs : EventArgs {
    private string _InitStr;

    internal CustomInitializationEventArgs(string initStr) : base() {
      _InitStr = initStr;
    }

    public string InitStr { get { return _InitStr; } }
  }
}
