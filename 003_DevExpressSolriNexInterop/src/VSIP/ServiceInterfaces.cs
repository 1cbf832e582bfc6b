/*
 * Gives each host shell service a managed type whose only content is its COM interface identifier,
 * so that code holding a service object can name it and pass it with a type. The Guid attribute
 * supplies the identifier the runtime uses when it queries a COM object for the interface.
 * InterfaceIsIUnknown makes the runtime treat each interface as derived directly from IUnknown,
 * with no IDispatch slots ahead of its own.
 */
using System;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Interop.VSIP
{
    // The shell services that Services hands out by type. Nothing in this library calls their
    // methods, so each is declared by its interface identifier alone; a member added here must go
    // in the native vtable order.

    [Guid("6D10BA00-9465-4F93-8B1D-11E36EE1FF65"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsCmdNameMapping { }

    /// <summary>
    /// Casting a COM object to one of these empty interfaces succeeds only when the object answers
    /// a QueryInterface for this identifier. A successful cast gives access to no methods, only a
    /// typed reference to hand on.
    /// </summary>
    [Guid("7D960B16-7AF8-11D0-8E5E-00A0C911005A"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsDebugger { }

    [Guid("9BC72973-194A-4EA8-B4D5-AFB0B0D0DCB1"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsFileChangeEx { }

    [Guid("40BC7B1A-E625-4DA1-86B4-7660F3CCBB16"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsFontAndColorStorage { }

    [Guid("4A791148-19E4-11D3-B86B-00C04F79F802"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsHelp { }

    [Guid("0E5B1E59-53A7-4636-ADBB-0B23C561E293"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsHiddenTextManager { }

    [Guid("11DDB920-52C7-4237-8610-9FE8BB11656D"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsLanguageInfo { }

    [Guid("F65478CC-96F1-4BA9-9EF9-A575ACB96031"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsLinkedUndoTransactionManager { }

    [Guid("55AB9450-F9C7-4305-94E8-BEF12065338D"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsMonitorSelection { }

    [Guid("FD9DC8E3-2FFC-446D-8C50-99CA4A3D2D1C"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsShell { }

    [Guid("95C6A090-BB9E-4BF2-B0BE-F1D04F0ECEA3"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsSolution2 { }

    [Guid("80353F58-F2A3-47B8-B2DF-0475E07BB1C6"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsSolutionBuildManager2 { }

    /// <summary>
    /// Three toolbox interfaces follow, each with its own identifier. One object may answer to more
    /// than one of them, and each cast is a separate query.
    /// </summary>
    [Guid("08E728DC-9C45-4060-A243-B73443B7CA16"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsToolbox2 { }

    [Guid("6A2A1D82-C590-4AB1-8CC2-D95BACBBA9E0"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsToolboxClipboardCycler { }

    [Guid("F925DA6B-3F43-4437-9E1E-4D4C1BBDAB3F"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsToolboxDataProvider { }

    [Guid("53544C4D-6639-11D3-A60D-005004775AB1"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTrackProjectDocuments2 { }

    [Guid("B61FC35B-EEBF-4DEC-BFF1-28A2DD43C38F"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsUIShell { }

    /// <summary>
    /// ComVisible(true) on a type makes it visible to COM even when the assembly as a whole is
    /// marked not visible.
    /// </summary>
    [Guid("35299EEC-11EE-4518-9F08-401638D1D3BC"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsUIShellOpenDocument { }
}
