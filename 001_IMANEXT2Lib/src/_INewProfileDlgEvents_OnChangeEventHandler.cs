/*
 * Matches _INewProfileDlgEvents.OnChange (DispId 4): IDispatch-marshaled object plus changed
 * AttributeID, hidden from COM.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _INewProfileDlgEvents_OnChangeEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface, IManage.AttributeID field);
}
