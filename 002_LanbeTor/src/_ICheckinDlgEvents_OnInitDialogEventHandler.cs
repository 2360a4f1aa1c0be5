/*
 * Handler type for the check-in dialog's OnInitDialog event; ComVisible(false).
 */
namespace LanbeTor
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _ICheckinDlgEvents_OnInitDialogEventHandler([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
}
