/*
 * Matches _IDialogEvents.OnCancel (DispId 2), one IDispatch-marshaled argument, not COM-visible.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _IDialogEvents_OnCancelEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
