/*
 * Matches _INewProfileDlgEvents.OnCancel (DispId 2): one IDispatch-marshaled object argument,
 * hidden from COM.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _INewProfileDlgEvents_OnCancelEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
