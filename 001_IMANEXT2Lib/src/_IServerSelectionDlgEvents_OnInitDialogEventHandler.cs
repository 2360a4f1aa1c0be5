/*
 * Matches _IServerSelectionDlgEvents.OnInitDialog (DispId 3): one IDispatch-marshaled object
 * argument, hidden from COM.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _IServerSelectionDlgEvents_OnInitDialogEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
