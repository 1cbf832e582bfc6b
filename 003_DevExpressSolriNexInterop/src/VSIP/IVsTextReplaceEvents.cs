/*
 * Declares a COM callback interface that receives an array of ChangeInput records when a replace
 * occurs, returning its HRESULT as an int.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("CF9928D9-65AE-4319-A446-94ED5C45ECDE"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextReplaceEvents
    {
        [PreserveSig]
        int OnReplace([In, MarshalAs(UnmanagedType.LPArray)] ChangeInput[] lpCI);
    }
}
