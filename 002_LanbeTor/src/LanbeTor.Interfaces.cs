/*
 * The interfaces, coclass interfaces and event interfaces that the command and dialog classes of
 * this library name. Each class here is a ComImport class, and the compiler makes such a class
 * implement every member of its interfaces, so these declare no members: a caller reaches the
 * members through the classes themselves.
 */
namespace LanbeTor
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Dual, so a COM object cast to this type can be called early-bound through its vtable or
    /// late-bound through IDispatch. The Guid is the interface id that the runtime asks for with
    /// QueryInterface when an object is cast to this type. An object that does not answer to that
    /// id makes the cast throw InvalidCastException, so any change to a Guid here breaks every cast
    /// to the type.
    /// </summary>
    [ComImport, Guid("3398B56E-DBD0-5745-8C5D-3A8BA1852468"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICommand
    {
    }

    /// <summary>
    /// Declared without ICommand as a base, so C# does not convert a reference of one type to the
    /// other implicitly. Each cast is its own QueryInterface for its own Guid, and an object may
    /// answer one of the two ids and not the other.
    /// </summary>
    [ComImport, Guid("5C5006EE-4014-5AE4-A6C6-8ACE8F638696"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICommand2
    {
    }

    /// <summary>
    /// Dual like the command interfaces. Having no members, the type serves only as the identity
    /// that a cast queries for.
    /// </summary>
    [ComImport, Guid("C115F153-ABC9-5970-AD5D-62309DBA9B2D"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICommandCPSink
    {
    }

    /// <summary>
    /// InterfaceIsIDispatch, unlike the dual interfaces, so the interface offers nothing beyond
    /// IDispatch and a call on it goes through IDispatch::Invoke by dispatch id. The same holds for
    /// each of the six _...Events_Event interfaces in this namespace.
    /// </summary>
    [ComImport, Guid("575662F2-F16E-578E-B3E1-D571A1452F85"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _ICommandEvents_Event
    {
    }

    /// <summary>
    /// Dual with its own Guid and unrelated in C# to the command interfaces around it.
    /// </summary>
    [ComImport, Guid("39A27B19-F398-5229-93DA-7CD6720009DA"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface INRTHelp
    {
    }

    [ComImport, Guid("CB1A6F27-F947-54DF-A15D-9BF4CF532548"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEditProfileDlg
    {
    }

    /// <summary>
    /// Like ICommand2, this does not derive from the first version, so code holding an
    /// IEditProfileDlg reference must cast again to reach this type, and that cast can fail on its
    /// own.
    /// </summary>
    [ComImport, Guid("BCD9292F-0C18-580E-877C-8C9C864836CB"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEditProfileDlg2
    {
    }

    [ComImport, Guid("D40EB8DE-4CB6-58AC-8E8D-F0D058647ED5"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IEditProfileExtra
    {
    }

    /// <summary>
    /// Named like a class but declared as an interface. The runtime treats it the same as the
    /// I-prefixed types, and because its Guid differs from that of IEditProfileDlg, a successful
    /// cast to one says nothing about a cast to the other.
    /// </summary>
    [ComImport, Guid("4D1190EE-914C-553F-882C-ED2B947E1CC2"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface EditProfileDlg
    {
    }

    [ComImport, Guid("4DA25CFA-CD2E-50BD-AF18-5739ED0111F6"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IEditProfileDlgEvents_Event
    {
    }

    [ComImport, Guid("D5AC1FA4-2F44-50B3-A7DF-A552800D9864"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IExportDlg
    {
    }

    [ComImport, Guid("53AE3ED7-24AA-52B5-AD21-5E76506ADAC4"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ExportDlg
    {
    }

    /// <summary>
    /// Marked InterfaceIsIDispatch like the other event interfaces, though its name carries no
    /// single dialog's name.
    /// </summary>
    [ComImport, Guid("50803FCD-957E-5C4C-9322-D119B2DAA21B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IDialogEvents_Event
    {
    }

    [ComImport, Guid("E92D7827-F6C7-5CF4-94D0-7D37035B9EC6"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IFakeCallingObj
    {
    }

    /// <summary>
    /// IFakeCallingObj and IFakeCallingObjHwnd are unrelated types in C#, each checked by its own
    /// Guid, as are the other numbered or paired types here.
    /// </summary>
    [ComImport, Guid("D9BB37A1-4664-5AE5-8113-ED21F7B4DAEE"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IFakeCallingObjHwnd
    {
    }

    [ComImport, Guid("5D24ABD3-E82C-5327-A66E-2047C898F9CF"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface FakeCallingObj
    {
    }

    [ComImport, Guid("F36A783C-1281-5C33-9810-4D179B6C8156"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IFindListDlg
    {
    }

    [ComImport, Guid("C57C72A5-AF30-56D1-872F-3A741774C28A"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface FindListDlg
    {
    }

    [ComImport, Guid("C6059246-5009-5338-BCDF-562E4347B1FA"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IFindListDlgEvents_Event
    {
    }

    [ComImport, Guid("5002BC71-5BA4-5EB4-883A-F79E3E1274DA"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ISynchronizeDlg
    {
    }

    [ComImport, Guid("FDAC5069-DA56-542A-9FAA-3BE1813436AA"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface SynchronizeDlg
    {
    }

    [ComImport, Guid("5446AE0A-23D6-5F87-A140-548E63AAACA2"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _ISynchronizeDlgEvents_Event
    {
    }

    [ComImport, Guid("9E59699F-5122-5B77-AA7D-62ED25D9BC8F"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IUsrGrpSecurityDlg
    {
    }

    [ComImport, Guid("CD87BC5E-A43C-50C5-9DD4-A67DD447B8E8"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface UsrGrpSecurityDlg
    {
    }

    [ComImport, Guid("ECCD6BA7-E355-5E32-998E-90A4BFE69538"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IUsrGrpSecurityDlgEvents_Event
    {
    }

    [ComImport, Guid("D595977A-940A-5F12-ABE1-36DF06D2CFC2"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface Custom9LookupCmd
    {
    }

    [ComImport, Guid("FFA2917E-9C95-5E4E-A2E5-B06EF9370724"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface DefaultEmailProfileCmd
    {
    }

    [ComImport, Guid("01937423-2A37-54D9-B4F3-C68D06C4D635"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface DefaultProfileCmd
    {
    }

    [ComImport, Guid("B330FCED-0AFB-54D4-B8C7-BBD7A41F8674"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface DeleteCmd
    {
    }

    [ComImport, Guid("C3CD9198-C04F-54B3-B0AC-ACEE17D3A175"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface DocListCmd
    {
    }

    [ComImport, Guid("A0DEA716-4A0C-5E73-BEB5-AF4A6D976035"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface EditProfileCmd
    {
    }

    [ComImport, Guid("C8E88DFA-4E07-5B3A-AE1C-1A6A30687A3D"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface EditSearchParamCmd
    {
    }

    [ComImport, Guid("8B017AF5-878B-5AA1-8EAA-67FFC6B01997"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ExportCmd
    {
    }

    [ComImport, Guid("B666A449-657B-55C9-B953-7EF493E2156C"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ExternalGroupLookupCmd
    {
    }

    [ComImport, Guid("9C59879D-4025-52E4-81A1-4B1AA8FCE793"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ExternalUserLookupCmd
    {
    }

    [ComImport, Guid("D2479283-73BD-5AD3-9709-E931C2892CCD"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface FindListCmd
    {
    }

    [ComImport, Guid("EE968FA9-1F87-5AC1-9A7E-82433C993397"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface SendDocUrlLinkCmd
    {
    }

    [ComImport, Guid("C35C9CE1-66AA-50DD-8B47-FBD1223939E8"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface SendFolderURLLinkCmd
    {
    }

    [ComImport, Guid("69700444-D5D6-564B-9A0D-90883039C445"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface SendLinkCmd
    {
    }

    [ComImport, Guid("32572F6A-37A5-535F-AC68-47FFDCBB31F4"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ShowWebViewCmd
    {
    }

    [ComImport, Guid("C61D34A3-82E9-5ADC-A4B1-DE24BA302483"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface SubClassLookupCmd
    {
    }

    [ComImport, Guid("4C1F24EC-2E96-5A7C-B328-B20A47603D68"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface SynchronizeCmd
    {
    }

    [ComImport, Guid("A930B391-E7F3-5453-B5E8-8387E5C3ACBB"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface TypeLookupCmd
    {
    }

    [ComImport, Guid("3EA9BE51-B843-5CA7-9BBD-27FCEDCA6A35"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface UnlockCmd
    {
    }

    [ComImport, Guid("3601ECEA-A5AA-5952-95A1-18CA53DB7395"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface UserSelectionCmd
    {
    }

    [ComImport, Guid("A2E9E85E-6C4D-5A30-A41E-19BE9B64E836"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface UsrGrpSecurityCmd
    {
    }

    [ComImport, Guid("00B45D27-9906-5A0A-A023-BA2F76BB7DF6"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface VersionsCmd
    {
    }

    [ComImport, Guid("440AFDD3-1BC0-5510-98EA-EEB1AFE85EF9"), InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ViewCmd
    {
    }
}
