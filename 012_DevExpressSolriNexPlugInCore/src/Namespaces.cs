// Namespaces that some files import but from which they use no type.
namespace DevExpress.SolriNex.Adornments { }
namespace DevExpress.SolriNex.Core.Workspace { }
namespace DevExpress.SolriNex.Editor { }
namespace DevExpress.SolriNex.Extensions { }
namespace DevExpress.Refactor.Core.Controls { }
namespace DevExpress.Refactor.UserControls { }
namespace DevExpress.ZenmeRix.Controls.Rendering { }
namespace DevExpress.ZenmeRix.Controls.Utils.UserHints { }
namespace DevExpress.ZenmeRix.Controls.XtraPopup { }
namespace DevExpress.ZenmeRix.Platform.Drawing.Geometry { }
namespace DevExpress.ZenmeRix.Parser { }
