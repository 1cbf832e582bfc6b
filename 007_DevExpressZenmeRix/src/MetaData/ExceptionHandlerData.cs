/*
 * Record of one exception handling clause: its kind, try and handler ranges, and caught class
 * name.
 */
namespace DevExpress.ZenmeRix.MetaData {
	public struct ExceptionHandlerData {
		public ExceptionHandlerType Type;
		public object TryOffset;
		public object TryLength;
		public object HandlerOffset;
		public object HandlerLength;
		public object ExceptionClassTokenOrFilterOffset;
		public string ClassName;
	}
}
