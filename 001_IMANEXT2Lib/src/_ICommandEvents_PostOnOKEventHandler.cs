/*
 * Handler signature with one IDispatch-marshaled object; ComVisible(false) hides it from COM.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _ICommandEvents_PostOnOKEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
