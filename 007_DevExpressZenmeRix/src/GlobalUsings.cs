// Names under which the readers use one class that stands under another name.
global using MetaDataType = DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken;
global using MetaDataTokenType = DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType;
global using TokenType = DevExpress.ZenmeRix.MetaData.Internal.MetadataTokenType;
global using ElementType = DevExpress.ZenmeRix.MetaData.Interop.CorElementType;
global using CorSignatureElementType = DevExpress.ZenmeRix.MetaData.Interop.CorElementType;
global using CustomModifierElementType = DevExpress.ZenmeRix.MetaData.Interop.CorElementType;
