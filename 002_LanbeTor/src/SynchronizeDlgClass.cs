/*
 * Creatable wrapper for the synchronise dialog coclass. Its events arrive through
 * _ISynchronizeDlgEvents_Event, and its one direct method is Show.
 */
namespace LanbeTor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ComSourceInterfaces("LanbeTor._ISynchronizeDlgEvents\0\0"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("C86A9757-0499-11D3-AD2A-00C04F6803D0")]
    public class SynchronizeDlgClass : ISynchronizeDlg, SynchronizeDlg, _ISynchronizeDlgEvents_Event, INRTHelp
    {
        /// <summary>
        /// DispId 1. The parent window handle is passed as a plain int.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Show([In] int ParentWindow);
    }
}
