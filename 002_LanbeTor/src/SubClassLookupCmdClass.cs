/*
 * Creatable COM wrapper for the subclass lookup command. Calling new instantiates the coclass with
 * this Guid, and the runtime forwards Execute, Initialize, Update and the dialog callbacks to it.
 */
namespace LanbeTor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Events from _ICommandEvents surface as .NET events through _ICommandEvents_Event.
    /// Subscribing hooks a sink onto the COM object's connection point.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("C985EC32-7A82-11D2-A6E4-0060083A942D"), ComSourceInterfaces("LanbeTor._ICommandEvents\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class SubClassLookupCmdClass : ICommand, SubClassLookupCmd, _ICommandEvents_Event, ICommand2, ICommandCPSink
    {
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Execute();
        /// <summary>
        /// [In] makes the ContextItems pointer travel only from caller to callee, and it is
        /// marshalled as an interface rather than IDispatch.
        /// </summary>
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Initialize([In, MarshalAs(UnmanagedType.Interface)] ContextItems Context);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void OnCancel([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
        /// <summary>
        /// Called with one argument marshalled as an IDispatch pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void OnInitDialog([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void OnOK([MarshalAs(UnmanagedType.IDispatch)] object pMyInterface);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x10)]
        public virtual extern void Update();
    }
}
