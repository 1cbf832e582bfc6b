/*
 * Lists image kinds, from message severities to metadata items, colors and results, numbered in
 * order from zero.
 */
namespace DevExpress.ZenmeRix.Diagnostics.MetaData {
	enum ImageType {
		Info,
		Note,
		Warning,
		Error,
		Image,
		PlugIn,
		Options,
		Window,
		Assembly,
		Class,
		Enumeration,
		Blue,
		Cyan,
		Green,
		Lime,
		Magenta,
		Red,
		Violet,
		Yellow,
		Clock,
		CallStack,
		Method,
		Success,
		Failure,
		Font
	}
}
