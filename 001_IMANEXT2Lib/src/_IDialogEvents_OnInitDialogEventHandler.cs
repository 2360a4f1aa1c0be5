/*
 * Matches _IDialogEvents.OnInitDialog (DispId 3): one IDispatch-marshaled object argument, not
 * COM-visible.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _IDialogEvents_OnInitDialogEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
