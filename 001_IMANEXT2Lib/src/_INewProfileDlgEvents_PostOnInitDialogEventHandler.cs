/*
 * Matches _INewProfileDlgEvents.PostOnInitDialog (DispId 5): one IDispatch-marshaled object
 * argument, hidden from COM.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _INewProfileDlgEvents_PostOnInitDialogEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
