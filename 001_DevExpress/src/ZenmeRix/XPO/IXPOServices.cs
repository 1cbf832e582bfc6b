using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.XPO
{
  /// <summary>
  /// What the host's XPO engine tells about a type (SolriNex.XPO; the host registers the engine
  /// with InterfaceRegistration.RegisterXPOEngine).
  /// </summary>
  public interface IXPOServices
  {
    /// <summary>
    /// Whether the class is stored by XPO.
    /// </summary>
    bool IsPersistent(TypeDeclaration type);
  }
}
