/*
 * Creatable COM wrapper for the user and group security dialog. Show is its only direct call, and
 * its events come through _IUsrGrpSecurityDlgEvents.
 */
namespace LanbeTor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("5AECD6FA-7FE5-11D2-A6E4-0060083A942D"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("LanbeTor._IUsrGrpSecurityDlgEvents\0\0")]
    public class UsrGrpSecurityDlgClass : IUsrGrpSecurityDlg, UsrGrpSecurityDlg, _IUsrGrpSecurityDlgEvents_Event, INRTHelp
    {
        /// <summary>
        /// DispId 1. The parent handle is given as an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        public virtual extern void Show([In] int ParentWindow);
    }
}
