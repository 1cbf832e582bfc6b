/*
 * Marks a method as valid only within a Visual Studio version range; IsValid checks the running
 * version against AtLeast and AtMost and skips any bound left Unknown, so with both Unknown every
 * version passes.
 */
using System;

namespace DevExpress.SolriNex.Core {
  [AttributeUsage(AttributeTargets.Method, AllowMultiple = false)]
  public sealed class VersionSpecificAttribute : Attribute {
    VisualStudioVersion _AtLeast = VisualStudioVersion.Unknown;
    VisualStudioVersion _AtMost = VisualStudioVersion.Unknown;
    public VersionSpecificAttribute() { }
    public bool IsValid() {
      if(AtLeast != VisualStudioVersion.Unknown && !SolriNex.VSSettings.VersionAtLeast(AtLeast)) return false;
      if(AtMost != VisualStudioVersion.Unknown && !SolriNex.VSSettings.VersionAtMost(AtMost)) return false;
      return true;
    }
    public VisualStudioVersion AtLeast { get { return _AtLeast; } set { _AtLeast = value; } }
    public VisualStudioVersion AtMost { get { return _AtMost; } set { _AtMost = value; } }
  }
}
