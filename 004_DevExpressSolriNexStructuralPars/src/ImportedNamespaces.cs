// Namespaces that the files of this part import and use nothing from here: the product's other parts fill them
// (the plug-in core's DevExpress.SolriNex.Core and .PlugInCore, which build on this part and so can't be referenced
// from it, and namespaces of the product that are not in this repository). Declared so that the imports resolve.
namespace StructureSourceModel { }
namespace DevExpress.Diagnostics.Core { }
namespace DevExpress.LanguageServices { }
namespace DevExpress.Parser.SymbolIndex { }
namespace DevExpress.Refactor.Core { }
namespace DevExpress.Xml { }
namespace DevExpress.SolriNex.Analysis.Framework { }
namespace DevExpress.SolriNex.Compatibility.Generic { }
namespace DevExpress.SolriNex.Core { }
namespace DevExpress.SolriNex.Core.MetaData { }
namespace DevExpress.SolriNex.PlugInCore { }
namespace DevExpress.SolriNex.Serialization { }
namespace DevExpress.SolriNex.StructuralParser.ActiveDocument { }
namespace DevExpress.SolriNex.StructuralParser.BlockParsers { }
namespace DevExpress.SolriNex.StructuralParser.DefaultSyntax { }
namespace DevExpress.SolriNex.StructuralParser.Lite { }
namespace DevExpress.SolriNex.StructuralParser.MetaData { }
namespace DevExpress.SolriNex.StructuralParser.Metadata.FrameworkItems { }
namespace DevExpress.SolriNex.StructuralParser.Patterns { }
namespace DevExpress.SolriNex.StructuralParser.PrimitiveElements { }
namespace DevExpress.SolriNex.StructuralParser.SourceGraph.Cpp { }
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Comparers { }
namespace DevExpress.SolriNex.StructuralParser.SourceGraph.Delphi { }
namespace DevExpress.SolriNex.StructuralParser.SourceGraph.VS { }
namespace DevExpress.SolriNex.StructuralParser.SourceNodes { }
namespace DevExpress.SolriNex.StructuralParser.Utils { }
namespace DevExpress.ZenmeRix.Elements { }
namespace DevExpress.ZenmeRix.Internal { }
namespace DevExpress.ZenmeRix.MetaData.Microsoft { }
namespace DevExpress.ZenmeRix.Misc { }
namespace DevExpress.ZenmeRix.Parser { }
namespace DevExpress.ZenmeRix.Reflection { }
namespace DevExpress.ZenmeRix.ToolboxPaste { }
