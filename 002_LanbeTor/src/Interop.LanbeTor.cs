/*
 * Declares managed wrappers for COM classes. The runtime creates each one from its class GUID and
 * forwards every method call to the native object, so no managed logic runs here. Most classes are
 * commands with one shared shape: a ContextItems goes in through Initialize, Update and Execute
 * sit at fixed dispatch ids, and the OnOK, OnCancel and OnInitDialog callbacks receive an object
 * marshaled as IDispatch. Three dialog classes add Show, which takes an integer parent, plus their
 * own members. A further class reads and writes profile attributes as VARIANTs, and each command
 * or dialog names the source interface through which its events reach managed handlers.
 */
namespace LanbeTor {
    /// <summary>
    /// Writing new Custom9LookupCmdClass() makes the runtime create the COM object registered under
    /// the GUID below, and if that class is not registered the constructor throws a COMException.
    /// ClassInterfaceType.None means callers reach the object only through the listed interfaces.
    /// The double-null-terminated ComSourceInterfaces string names _ICommandEvents as the event
    /// source that _ICommandEvents_Event exposes to managed += handlers.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("C985EC46-7A82-11D2-A6E4-0060083A942D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class Custom9LookupCmdClass : LanbeTor.ICommand, LanbeTor.Custom9LookupCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        /// <summary>
        /// Hands the command its ContextItems as a plain COM interface pointer, and the In
        /// attribute marshals it one way only. Dispatch id 15 is the same on every command class in
        /// this namespace, so a late-bound caller can invoke Initialize by id without knowing the
        /// concrete command.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        /// <summary>
        /// Forwards straight to the native Update through dispatch id 16. It takes and returns
        /// nothing, so whatever it changes lives in the COM object, and a failing HRESULT surfaces
        /// as an exception rather than a return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        /// <summary>
        /// Dispatch id 17 runs the command itself. The managed side adds no checks, so any error
        /// comes back from the native object as a COMException or a mapped .NET exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        /// <summary>
        /// This callback's argument is marshaled as IDispatch, so a managed object passed here must
        /// be visible to COM, and a null argument reaches the native side as a null pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        /// <summary>
        /// Uses the same IDispatch marshaling as OnOK. The object travels as an interface pointer,
        /// so the receiver works on the caller's live object rather than a snapshot of it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        /// <summary>
        /// The three callbacks share one parameter shape, so code that builds the callback argument
        /// once can pass the same object to each of them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Has the same command shape as Custom9LookupCmdClass but is created from its own CLSID. The
    /// attribute order differs between classes without effect, since the runtime reads attributes
    /// as a set.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("6131106F-B9EE-11D6-ABF9-00C04F6803D1")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class DefaultEmailProfileCmdClass : LanbeTor.ICommand, LanbeTor.DefaultEmailProfileCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        /// <summary>
        /// Takes the context as an In interface pointer under id 15. Passing null sends a null
        /// ContextItems pointer, and what happens then is decided by the native command.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        /// <summary>
        /// When the argument is a managed object, it is first wrapped in a COM callable wrapper.
        /// When it is a runtime callable wrapper, the COM pointer it holds is handed over instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Another command with the shared Initialize, Update and Execute ids and the three callbacks.
    /// Only its CLSID separates it from DefaultEmailProfileCmdClass, so constructing the wrong one
    /// silently creates a different native command.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("7DBAB453-F905-11D2-A6F6-0060083A942D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    public class DefaultProfileCmdClass : LanbeTor.ICommand, LanbeTor.DefaultProfileCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        /// <summary>
        /// The parameter is typed as the ContextItems interface, so a caller cannot pass an
        /// arbitrary late-bound object here without first casting it to ContextItems.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        /// <summary>
        /// Because the method is extern InternalCall on a ComImport class, it has no managed body,
        /// and the call goes straight to the COM object's implementation under id 17.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Unlike every other command class here, this class declares no ICommandCPSink. Callers
    /// therefore cannot reach OnOK, OnCancel or OnInitDialog through its members and must not
    /// assume every command class offers them.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("69C5CC66-4E76-11D2-A6E1-0060083A942D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class DeleteCmdClass : LanbeTor.ICommand, LanbeTor.DeleteCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2 {
        /// <summary>
        /// Uses the same id 15 and ContextItems type as the other commands. Generic command code
        /// that only touches Initialize, Update and Execute therefore works unchanged with this
        /// class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        /// <summary>
        /// Without the callback members, this call's exceptions and the _ICommandEvents events are
        /// what a caller has to observe the command's result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
    }
    
    /// <summary>
    /// Is created from its own CLSID like the other commands. Because every command class
    /// implements ICommand and ICommand2, a collection typed as ICommand can hold this one
    /// alongside the rest.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("A55B3FE3-11E9-11D6-BBA5-00C04F610D7A")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class DocListCmdClass : LanbeTor.ICommand, LanbeTor.DocListCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Shares a name stem with EditProfileDlgClass but is a separate COM class with its own CLSID.
    /// Nothing in these declarations ties the two together, so creating this command does not by
    /// itself give access to the dialog's attribute members.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("1E6A8840-54C8-11D2-A6E2-0060083A942D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class EditProfileCmdClass : LanbeTor.ICommand, LanbeTor.EditProfileCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// A dialog class rather than a command: it has no Initialize or Execute, is displayed through
    /// Show, and raises events through _IEditProfileDlgEvents. It lists six interfaces, among them
    /// IEditProfileExtra, IEditProfileDlg2 and INRTHelp, and its class members read and write
    /// attributes keyed by IManage.AttributeID.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.GuidAttribute("1E6A883E-54C8-11D2-A6E2-0060083A942D")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._IEditProfileDlgEvents\0\0")]
    public class EditProfileDlgClass : LanbeTor.IEditProfileDlg, LanbeTor.EditProfileDlg, LanbeTor._IEditProfileDlgEvents_Event, LanbeTor.IEditProfileExtra, LanbeTor.IEditProfileDlg2, LanbeTor.INRTHelp {
        /// <summary>
        /// The parent goes in as a 32-bit int, so a caller holding an IntPtr window handle must
        /// narrow it, for example with handle.ToInt32(). Dispatch id 1 is also the Show id of the
        /// other two dialog classes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern void Show([System.Runtime.InteropServices.In()] int ParentWindow);
        
        /// <summary>
        /// The result comes back as a VARIANT that the runtime turns into a managed object. A VT_I4
        /// holding 42 arrives as a boxed int 42, a VT_BSTR as a string and VT_EMPTY as null, so
        /// callers must check the runtime type before casting.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object GetAttributeByID([System.Runtime.InteropServices.In()] IManage.AttributeID AttributeNumber);
        
        /// <summary>
        /// newVal goes out as a VARIANT built from its managed type, so passing 5 sends VT_I4 while
        /// "5" sends VT_BSTR, and the receiver sees two different kinds of value. The flag is
        /// marshaled with the COM default for bool, VARIANT_BOOL, so true arrives as -1 and false
        /// as 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern void SetAttributeValueByID([System.Runtime.InteropServices.In()] IManage.AttributeID field, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object newVal, [System.Runtime.InteropServices.In()] bool flag);
        
        /// <summary>
        /// Returns a BSTR that the marshaler copies into a managed string and then frees, leaving
        /// the caller nothing to release. A null BSTR becomes a null string rather than an empty
        /// one, so callers should test for both.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetAttributeTextByID([System.Runtime.InteropServices.In()] IManage.AttributeID field);
    }
    
    /// <summary>
    /// A command with the shared ids 15, 16 and 17 and the ICommandCPSink callbacks. Its events,
    /// like every command's here, are declared through _ICommandEvents, so one handler method can
    /// serve several command types.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("0AC2DF63-23F8-11D3-AD2F-00C04F6803D0")]
    public class EditSearchParamCmdClass : LanbeTor.ICommand, LanbeTor.EditSearchParamCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// The Export command has only Initialize, Update, Execute and the three callbacks. The
    /// separate ExportDlgClass below carries the Show member.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("FAB05276-EC51-11D2-AD20-00C04F6803D0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class ExportCmdClass : LanbeTor.ICommand, LanbeTor.ExportCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Declares Show as its only class member. Its events come through the general _IDialogEvents
    /// source rather than a dialog-specific one, and INRTHelp is listed alongside IExportDlg.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("FAB05275-EC51-11D2-AD20-00C04F6803D0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._IDialogEvents\0\0")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class ExportDlgClass : LanbeTor.IExportDlg, LanbeTor.ExportDlg, LanbeTor._IDialogEvents_Event, LanbeTor.INRTHelp {
        /// <summary>
        /// Takes the parent as a 32-bit int under dispatch id 1, as the other dialogs do, and a
        /// failing HRESULT from the native Show comes back as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern void Show([System.Runtime.InteropServices.In()] int ParentWindow);
    }
    
    /// <summary>
    /// This class and ExternalUserLookupCmdClass declare identical members. To callers they differ
    /// only by CLSID and by the ExternalGroupLookupCmd and ExternalUserLookupCmd interfaces they
    /// list.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("F11825AE-CAA5-11D3-80E5-00C04F610E2C")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class ExternalGroupLookupCmdClass : LanbeTor.ICommand, LanbeTor.ExternalGroupLookupCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// The In attribute on Initialize and the IDispatch marking on the callbacks match the other
    /// commands exactly, so wrapper code written against one command class needs no change here.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("65EC5E4C-870F-11D3-80D3-00C04F610E2C")]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class ExternalUserLookupCmdClass : LanbeTor.ICommand, LanbeTor.ExternalUserLookupCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// Has no ComSourceInterfaces attribute, so unlike the commands and dialogs it offers no events
    /// to subscribe to. Its two members take an IManage.imProfileAttributeID key, a different enum
    /// from the AttributeID used by EditProfileDlgClass, so values of one must be cast to pass as
    /// the other.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("6C206135-1A17-482D-B3B7-996B89F2EA55")]
    public class FakeCallingObjClass : LanbeTor.IFakeCallingObj, LanbeTor.FakeCallingObj, LanbeTor.IFakeCallingObjHwnd {
        /// <summary>
        /// Returns a VARIANT converted to object under dispatch id 1. A VT_BOOL result arrives as a
        /// managed bool and a VT_DATE as a DateTime, so reading it means switching on the runtime
        /// type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object GetAttributeByID([System.Runtime.InteropServices.In()] IManage.imProfileAttributeID id);
        
        /// <summary>
        /// Writes under dispatch id 2 with the same VARIANT and VARIANT_BOOL marshaling as
        /// EditProfileDlgClass.SetAttributeValueByID, but keyed by imProfileAttributeID. Passing
        /// null for newVal sends VT_EMPTY.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void SetAttributeValueByID([System.Runtime.InteropServices.In()] IManage.imProfileAttributeID id, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object newVal, [System.Runtime.InteropServices.In()] bool flag);
    }
    
    /// <summary>
    /// A plain 32-bit enum with two named values. C# does not reject a cast such as
    /// (FindDirection)2, which yields an unnamed value, so code handling one should compare against
    /// the two members.
    /// </summary>
    public enum FindDirection : int {
        /// <summary>
        /// Zero is also the default of an unset FindDirection field, so an uninitialized value
        /// reads as nrFindForward.
        /// </summary>
        nrFindForward = 0,
        nrFindBackward = 1,
    }
    
    /// <summary>
    /// A command with the standard shape. The search-string members and FindNext are declared on
    /// FindListDlgClass, not here.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._ICommandEvents\0\0")]
    [System.Runtime.InteropServices.GuidAttribute("1CB4BA3C-53EE-11D2-A6E2-0060083A942D")]
    public class FindListCmdClass : LanbeTor.ICommand, LanbeTor.FindListCmd, LanbeTor._ICommandEvents_Event, LanbeTor.ICommand2, LanbeTor.ICommandCPSink {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void Initialize([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] LanbeTor.ContextItems Context);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void Update();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void Execute();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnOK([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnCancel([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void OnInitDialog([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object pMyInterface);
    }
    
    /// <summary>
    /// A dialog class whose events come through _IFindListDlgEvents. Besides Show under id 1, it
    /// declares AddSearchString, DeleteSearchString and FindNext under ids 6, 7 and 9.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("1CB4BA3A-53EE-11D2-A6E2-0060083A942D")]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("LanbeTor._IFindListDlgEvents\0\0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class FindListDlgClass : LanbeTor.IFindListDlg, LanbeTor.FindListDlg, LanbeTor._IFindListDlgEvents_Event, LanbeTor.INRTHelp {
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern void Show([System.Runtime.InteropServices.In()] int ParentWindow);
        
        /// <summary>
        /// The string goes out as a BSTR that the marshaler allocates and frees around the call,
        /// and a null string becomes a null BSTR. These declarations fix neither the valid range of
        /// index nor whether it counts from zero, so an out-of-range value is rejected, if at all,
        /// only on the native side as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern void AddSearchString([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string bstrSearchString, int index);
        
        /// <summary>
        /// index is passed as an unchecked 32-bit int, so a value such as -1 reaches the COM object
        /// unchanged, and any rejection comes back as an exception from this call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern void DeleteSearchString(int index);
        
        /// <summary>
        /// Takes a window as a 32-bit int, like Show. The FindDirection enum is not a parameter of
        /// this declaration, so no direction can be passed through this member.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual extern void FindNext(int hWnd);
    }
}
