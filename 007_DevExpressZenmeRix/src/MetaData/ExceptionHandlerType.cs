/*
 * Kinds of exception handling clause: typed catch, filter with handler, finally, and fault.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public enum ExceptionHandlerType {
		TypedExceptionClause,
		ExceptionFilterAndHanlderClause,
		FinallyClause,
		FaultClause
	}
}
