/*
 * Wrapper for the unlock command coclass. Unlike the other command wrappers here except
 * ViewCmdClass, it implements neither ICommandCPSink nor the OnOK, OnCancel and OnInitDialog
 * callbacks, so only Execute, Initialize and Update reach the native object.
 */
namespace LanbeTor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("CB019562-4D9C-11D2-A6E0-0060083A942D"), ComSourceInterfaces("LanbeTor._ICommandEvents\0\0")]
    public class UnlockCmdClass : ICommand, UnlockCmd, _ICommandEvents_Event, ICommand2
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x11)]
        public virtual extern void Execute();
        /// <summary>
        /// ContextItems is marshalled as an interface pointer and passed in only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15)]
        public virtual extern void Initialize([In, MarshalAs(UnmanagedType.Interface)] ContextItems Context);
        [DispId(0x10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Update();
    }
}
