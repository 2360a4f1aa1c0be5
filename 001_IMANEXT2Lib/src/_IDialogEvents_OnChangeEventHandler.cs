/*
 * Matches _IDialogEvents.OnChange (DispId 4): IDispatch-marshaled object plus the changed
 * AttributeID, not COM-visible.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _IDialogEvents_OnChangeEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface, IManage.AttributeID field);
}
