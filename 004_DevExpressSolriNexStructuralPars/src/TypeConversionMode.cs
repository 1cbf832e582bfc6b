/*
 * Byte-backed conversion modes; Default aliases ImplicitConversion (1), while
 * default(TypeConversionMode) is ExplicitConversion (0).
 */
namespace DevExpress.SolriNex.StructuralParser
{
	public enum TypeConversionMode : byte { ExplicitConversion, ImplicitConversion, ImplicitAndExplicitConversion, ImplicitOrExplicitConversion, Unknown, MethodArgument, Binary, BestFit, Default = ImplicitConversion };
}
