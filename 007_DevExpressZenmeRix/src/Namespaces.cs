// Namespaces that some files import but from which they use no type.
namespace DevExpress.SolriNex.Struct { }
namespace DevExpress.ZenmeRix.MetaData.Conversion { }
namespace DevExpress.ZenmeRix.MetaData.Internal.Blobs { }
namespace DevExpress.ZenmeRix.MetaData.Internal.Collections { }
namespace DevExpress.ZenmeRix.MetaData.Internal.Bases { }
namespace DevExpress.ZenmeRix.Utils.Assemblies { }
namespace DevExpress.ZenmeRix.AssemblyParser.Code { }
namespace DevExpress.ZenmeRix.Assemblies.Storage { }
// Aliased as Res by MetaDataFileRow, which reads no string from it.
namespace DevExpress.ZenmeRix.MetaData.InternalHelpers { static class HelperResourceStrings { } }
