/*
 * Delegate type for the check-in dialog's OnCancel event, hidden from COM.
 */
namespace LanbeTor
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICheckinDlgEvents_OnCancelEventHandler([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
}
