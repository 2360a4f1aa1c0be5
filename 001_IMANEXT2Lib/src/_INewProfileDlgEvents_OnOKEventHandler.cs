/*
 * Matches _INewProfileDlgEvents.OnOK (DispId 1): one IDispatch-marshaled object argument, hidden
 * from COM.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _INewProfileDlgEvents_OnOKEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
