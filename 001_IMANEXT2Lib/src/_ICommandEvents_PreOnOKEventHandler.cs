/*
 * Handler signature taking one IDispatch-marshaled object, kept out of COM exports.
 */
namespace IMANEXT2Lib
{
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _ICommandEvents_PreOnOKEventHandler([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
}
