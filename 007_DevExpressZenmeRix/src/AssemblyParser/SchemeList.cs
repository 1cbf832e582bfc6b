/*
 * Declares interfaces exposing a mapping scheme's parent and start and a scheme list's type and
 * count, plus three read widths.
 */
using System;

using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.AssemblyParser {
    internal interface IMappingScheme {
        uint Parent { get; }
        uint Start { get; }
    }

	public interface ISchemeList {
		int Type { get; }
		int CountScheme { get; }
	}

    internal enum ReadMode {
        UInt16, UInt32, Int32
    }
}
