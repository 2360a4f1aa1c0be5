/*
 * Delegate type for the checked-out info dialog's OnCancel event, hidden from COM.
 */
namespace LanbeTor
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICheckedoutInfoDlgEvents_OnCancelEventHandler([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
}
