/*
 * Declares imported COM event interfaces that are reached only through IDispatch. Each interface's
 * GUID must equal the IID that the COM event source uses, or a sink is never connected. Calls
 * arrive through Invoke by DispId, not by vtable position, so each DispId number is the contract
 * and the order of methods does not matter. MethodImplOptions.InternalCall means the methods have
 * no managed body; the runtime forwards them to COM. Warning 1591 (missing XML doc comment) is
 * turned off for this file because none of the public members carry doc comments.
 */
#pragma warning disable 1591

namespace IMANEXT2Lib
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    
    
    /// <summary>
    /// IID of the database-selection dialog's event set. Sinks are attached by this GUID, so
    /// editing it makes the COM source ignore the sink.
    /// </summary>
    [GuidAttribute("6D69EB72-1C20-4A89-9D7B-8E892F116120")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _IDbSelectionDlgEvents {
        
        /// <summary>
        /// The source fires this method by passing DispId 1 to Invoke. If the numbers were swapped,
        /// OK would be delivered to OnCancel. The argument comes in as an IDispatch pointer, which
        /// the runtime wraps as object.
        /// </summary>
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnOK([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnCancel([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnInitDialog([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Uses the same DispIds 1 to 3 for OK, Cancel and InitDialog as the selection dialogs, and
    /// adds OnChange as DispId 4.
    /// </summary>
    [GuidAttribute("FAB05274-EC51-11D2-AD20-00C04F6803D0")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _IDialogEvents {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnOK([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnCancel([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnInitDialog([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        /// <summary>
        /// The field argument is marshaled as the integer value of the AttributeID enum, so its
        /// members must match the COM enum exactly.
        /// </summary>
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnChange([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface, IManage.AttributeID field);
    }

    /// <summary>
    /// Has a single event. Its PostOnInitDialog uses DispId 1, because DispIds are numbered
    /// separately for each interface.
    /// </summary>
    [GuidAttribute("4C313A44-2ECF-46B2-B502-E29BA79AFF19")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _IImportCmdExtraEvents {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void PostOnInitDialog([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
    }

    /// <summary>
    /// Has five events: the four from _IDialogEvents, using the same numbers, and PostOnInitDialog
    /// as DispId 5.
    /// </summary>
    [GuidAttribute("1E6A8843-54C8-11D2-A6E2-0060083A942D")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _INewProfileDlgEvents {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnOK([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnCancel([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnInitDialog([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnChange([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface, IManage.AttributeID field);
        
        /// <summary>
        /// The same method name is DispId 1 in _IImportCmdExtraEvents. A handler written for one
        /// interface does not receive this event from the other.
        /// </summary>
        [DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void PostOnInitDialog([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Has the same three-event layout as _IDbSelectionDlgEvents but a separate GUID, so each
    /// interface needs its own sink.
    /// </summary>
    [GuidAttribute("93248A37-D756-4742-93FC-0B7595B57AAA")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _IPortableDbSelDlgEvents {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnOK([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnCancel([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnInitDialog([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Has the same three events again, each under its own IID, with OK=1, Cancel=2 and
    /// InitDialog=3.
    /// </summary>
    [GuidAttribute("F91BAE4C-AD5C-4010-999E-2B4F7D6F7B49")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _IServerSelectionDlgEvents {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnOK([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnCancel([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
        
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnInitDialog([MarshalAsAttribute(UnmanagedType.IDispatch)] object pMyInterface);
    }
}
