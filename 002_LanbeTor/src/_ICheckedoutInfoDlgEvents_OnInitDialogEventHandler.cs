/*
 * Handler type for the checked-out info dialog's OnInitDialog event; ComVisible(false).
 */
namespace LanbeTor
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICheckedoutInfoDlgEvents_OnInitDialogEventHandler([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
}
