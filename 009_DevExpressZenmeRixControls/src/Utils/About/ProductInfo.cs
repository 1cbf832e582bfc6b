/*
 * Holds the data an About dialog needs: a title, the product kind, a type whose assembly supplies
 * the version and images, and a licensing stage. The stage defaults to Trial unless a constructor
 * sets it. Kind is the only value that can change after construction.
 */
using System;
using System.Windows.Forms;
using System.Resources;
using System.Security.Cryptography;
using Microsoft.Win32;
using DevExpress.ZenmeRix.Controls.Utils;

namespace DevExpress.ZenmeRix.Controls.Utils.About {
  public class ProductInfo {
    bool isBetaVersion = false;
    string title;
    ProductKind kind;
    Type versionType;
    /// <summary>
    /// Delegates with kind None, which AboutForm.Show sends to the simpler dialog.
    /// </summary>
    public ProductInfo(string title, Type versionType) : this(title, versionType, ProductKind.None) {
    }
    ProductInfoStage stage = ProductInfoStage.Trial;
    public ProductInfo(string title, Type versionType, ProductKind kind, ProductInfoStage stage) {
      this.stage = stage;
      this.title = title;
      this.kind = kind;
      this.versionType = versionType;
    }
    public ProductInfo(string title, Type versionType, ProductKind kind) : this(title, versionType, kind, ProductInfoStage.Trial) {
    }
    public bool IsBetaVersion { get { return isBetaVersion; } }
    public string Title { get { return title; } }
    /// <summary>
    /// Settable, unlike the other properties, so callers can retarget an existing instance.
    /// </summary>
    public ProductKind Kind { get { return kind; } set { kind = value; } }
    public Type VersionType { get { return versionType; } }
    public ProductInfoStage Stage { get { return stage; } }
  }
}
