/*
 * Declares the COM interface that reads and sets the origin and destination of a selection action
 * as SELECTIONSTATE structs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("CB49CF53-CCE9-4493-AD7A-3595F4C1CAF3"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextSelectionAction
    {
        [PreserveSig]
        int GetOrigin(out SELECTIONSTATE selState);
        [PreserveSig]
        int GetDestination(out SELECTIONSTATE selState);
        /// <summary>
        /// The setters take SELECTIONSTATE by ref, so the struct goes to native code by pointer
        /// instead of by value.
        /// </summary>
        [PreserveSig]
        int SetOrigin(ref SELECTIONSTATE selState);
        [PreserveSig]
        int SetDestination(ref SELECTIONSTATE selState);
    }
}
