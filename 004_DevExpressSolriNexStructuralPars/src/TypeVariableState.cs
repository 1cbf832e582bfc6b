/*
 * Two states, UnFixed (0, the default) and Fixed.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	public enum TypeVariableState
	{
		UnFixed, 
		Fixed
	}
}
