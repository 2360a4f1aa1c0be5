/*
 * Wrapper for the view command coclass. Like UnlockCmdClass, it leaves out ICommandCPSink and the
 * dialog callbacks and exposes only Execute, Initialize and Update, each forwarded to the native
 * object by the runtime.
 */
namespace LanbeTor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), Guid("7B41CDBA-4F1F-11D2-A6E1-0060083A942D"), ComSourceInterfaces("LanbeTor._ICommandEvents\0\0")]
    public class ViewCmdClass : ICommand, ViewCmd, _ICommandEvents_Event, ICommand2
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x11)]
        public virtual extern void Execute();
        /// <summary>
        /// DispId 15 is the dispatch ID for this call, and ContextItems is passed in only.
        /// </summary>
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Initialize([In, MarshalAs(UnmanagedType.Interface)] ContextItems Context);
        [DispId(0x10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Update();
    }
}
