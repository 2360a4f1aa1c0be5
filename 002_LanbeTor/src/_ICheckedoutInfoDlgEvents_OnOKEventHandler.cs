/*
 * Handler type for the checked-out info dialog's OnOK event, not exposed to COM.
 */
namespace LanbeTor
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICheckedoutInfoDlgEvents_OnOKEventHandler([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
}
