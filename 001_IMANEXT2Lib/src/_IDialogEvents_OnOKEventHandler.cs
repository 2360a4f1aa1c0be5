/*
 * Matches _IDialogEvents.OnOK (DispId 1), one IDispatch-marshaled argument, not COM-visible.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _IDialogEvents_OnOKEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
