/*
 * Pure dispatch event interface for the checked-out info dialog. The COM source calls its members
 * through IDispatch::Invoke by DispId, so the IDs matter and the order of declaration does not.
 */
namespace LanbeTor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("714A4B92-1849-11D3-AD2D-00C04F6803D0")]
    public interface _ICheckedoutInfoDlgEvents
    {
        /// <summary>
        /// DispId 1 is OnOK, 2 is OnCancel and 3 is OnInitDialog; each passes one IDispatch object.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnOK([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnCancel([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnInitDialog([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
    }
}
