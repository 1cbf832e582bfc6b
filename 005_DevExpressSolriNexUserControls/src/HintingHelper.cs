/*
 * Loads the status icons for code issues from images embedded in this assembly. The public
 * GetIssueImage maps a CodeIssueType to a resource name, and the private overload loads that
 * resource. That overload logs any exception through Log and returns null. Issue types without a
 * case map to an empty name and get null without any load attempt.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics.General;
using System.Reflection;
using System.IO;
using System.Drawing;

namespace DevExpress.SolriNex.UserControls {
  internal class HintingHelper {
    public const string FileHasErrorsImage = "Images.FileHasErrors.png";
    public const string FileHasWarningsImage = "Images.FileHasWarnings.png";
    public const string FileHasHintsImage = "Images.FileHasHints.png";
    public const string FileHasDeadCodeImage = "Images.FileHasDeadCode.png";
    public const string IssueProviderImage = "Images.IssueProviderIcon.png";

    static Image GetIssueImage(string iconPath) {
      if (string.IsNullOrEmpty(iconPath)) {
        return null;
      }
      try {
        return LoadIconFromResource(iconPath);
      } catch (Exception ex) {
        Log.SendException(ex);
      }
      return null;
    }

    /// <summary>
    /// GetManifestResourceStream(Type, string) prefixes the name with the namespace of
    /// HintingHelper, so each image must be embedded under that namespace followed by the Images
    /// folder. A missing resource gives a null stream and therefore a null image.
    /// </summary>
    static Bitmap LoadIconFromResource(string iconPath) {
      Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(typeof(HintingHelper), iconPath);
      if (stream != null) {
        return new Bitmap(stream);
      }
      return null;
    }

    static string GetIconPath(CodeIssueType issueType) {
      switch (issueType) {
        case CodeIssueType.Hint: return FileHasHintsImage;
        case CodeIssueType.Warning: return FileHasWarningsImage;
        case CodeIssueType.Error: return FileHasErrorsImage;
        case CodeIssueType.DeadCode: return FileHasDeadCodeImage;
        default: return string.Empty;
      }
    }

    public static Image GetIssueImage(CodeIssueType issueType) {
      return GetIssueImage(GetIconPath(issueType));
    }

    public static Image GetIssueProviderImage() {
      return GetIssueImage(IssueProviderImage);
    }
  }
}
