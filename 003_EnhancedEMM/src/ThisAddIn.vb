' Hosts an Outlook add-in that links outgoing mail to folders in a document management system
' reached through the IManage library. At startup it reads logging and display settings from the
' registry, logs in, and builds two TreeViews, one of favourites and one of subscribed matters, by
' walking the server's folders. Each tree is cached as XML in the user's application-data folder,
' and that cache is reloaded when login fails. The ItemSend handler decides for each message
' whether to strip filing data, add a filing location or apply the folder tag held in the shared
' strFolderTag. Option Compare Text makes every plain string = and Select Case in this class
' ignore case, including store-name lookups, tag comparisons and the registry key check.
Option Compare Text

Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports Microsoft.Office.Tools.Outlook
Imports Microsoft.Office.Tools.Ribbon
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32
Imports IManage

<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Inherits OutlookAddInBase

#Region "Public constants and variables"
    ''' <summary>
    ''' Registry subkey path used under HKEY_CURRENT_USER for settings such as Log, NoFileText and
    ''' DisableEnhancedEMM, and under HKEY_LOCAL_MACHINE for LicenseKey. It has no declared type, so
    ''' it is an Object that holds a string.
    ''' </summary>
    Public Shared appreg = "Software\TorneFen\EnhancedEMM"
    ''' <summary>
    ''' Folder tag for the next outgoing message. When it is empty, mSendEvent_ItemSend runs its
    ''' send-only checks. Those checks may set it to sendonly or sendonly_commserver themselves; any
    ''' other value is applied as a filing tag.
    ''' </summary>
    Public Shared strFolderTag As String = ""

    ''' <summary>
    ''' Full paths of the two XML tree caches, the exclude list and the log, all under the
    ''' EnhancedEMM folder in the roaming application-data directory. They are assigned in
    ''' ThisAddIn_Startup and are Nothing until it runs.
    ''' </summary>
    Public Shared TreeNodesMattersFile As String
    Public Shared TreeNodesFavouritesFile As String
    Public Shared ExcludeAddressFile As String
    Public Shared LogFile As String
    ''' <summary>
    ''' When False, WriteLog does nothing. It is read from the HKCU Log value at the start of
    ''' ThisAddIn_Startup, so no messages are written before that point.
    ''' </summary>
    Public Shared bLog As Boolean

    ''' <summary>
    ''' Declared WithEvents so that assigning Application.Inspectors and Application in startup
    ''' attaches the NewInspector and ItemSend handlers below.
    ''' </summary>
    Dim WithEvents inspectors As Outlook.Inspectors
    Dim WithEvents mSendEvent As Outlook.Application
    Dim WithEvents mMailEvent As Outlook.MailItem

    ''' <summary>
    ''' Shared DMS object and session, created and reused by WorksiteLogin and cleared by
    ''' WorksiteLogout. Every server call in this class goes through iSession.
    ''' </summary>
    Public Shared iDMS As ManDMS
    Public Shared iSession As IManSession
    Public Shared myMatters As RibbonMenu
    ''' <summary>
    ''' Trees built by UpdateMyMatters and UpdateMyFavourites, either from the server or from the
    ''' XML caches. Each rebuild assigns a new TreeView object, so code still holding the old
    ''' reference keeps the old tree.
    ''' </summary>
    Public Shared trvMatters As TreeView
    Public Shared trvFavourites As TreeView
    ''' <summary>
    ''' Set by the Update methods: True after a successful login, and False after a failed login or
    ''' after any exception while a tree is built.
    ''' </summary>
    Public Shared bWorksiteConnected As Boolean
    ''' <summary>
    ''' Shared copies of the Outlook application and its MAPI namespace. GetWorksiteServerName scans
    ''' oNS.Folders, so oNS must be set before any login.
    ''' </summary>
    Public Shared oApp As Outlook.Application
    Public Shared oNS As Outlook.NameSpace
    ''' <summary>
    ''' Mail domain of the server. It is read from the session configuration at login or, when
    ''' offline, from the matters XML cache. Recipient domains are compared with it when sending,
    ''' and GetFolderTag puts it after the @ of the {F...} address it builds.
    ''' </summary>
    Public Shared strEmailServer As String
    ''' <summary>
    ''' Starts each startup as True and becomes False only when the HKLM LicenseKey value equals the
    ''' expected string.
    ''' </summary>
    Public Shared bolTrial As Boolean

    ''' <summary>
    ''' ShowMyFavourites and ShowMyMatters are set from the registry at startup and decide whether
    ''' each tree is rebuilt.
    ''' </summary>
    Public Shared ShowMyMatters As Boolean
    Public Shared ShowMyFavourites As Boolean
    Public Shared ShowSendOnly As Boolean
    Public Shared ShowSendAsFiled As Boolean
    Public Shared ShowSendFavourite As Boolean

    Public Shared FilingPaneState As Integer
    Public Shared FilingPaneData As Integer

    ''' <summary>
    ''' Log file handles. OpenFile replaces them and CloseFile closes them around every WriteLog
    ''' call, so the file is open only while one line is written.
    ''' </summary>
    Public Shared fileStream As FileStream
    Public Shared streamWriter As StreamWriter

    ''' <summary>
    ''' Buffer size, in characters, that ReadIni passes to the INI API.
    ''' </summary>
    Private Const Max_Path As Integer = 255

#End Region

#Region "Add-in host initialization"

    ''' <summary>
    ''' Created in InitializeControls and disposed in OnShutdown. BeginInitialization and
    ''' EndInitialization call into it, so InitializeControls must have run before them.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
    Friend WithEvents Application As Microsoft.Office.Interop.Outlook.Application

    ''' <summary>
    ''' Registers ThisAddIn_Shutdown here, because that handler has no Handles clause. The factory
    ''' is stored in Globals before Initialize runs, since InitializeControls creates the task pane
    ''' collection through Globals.Factory.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Outlook.Factory, ByVal serviceProvider As Global.System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
        AddHandler Me.Shutdown, AddressOf ThisAddIn_Shutdown
    End Sub

    ''' <summary>
    ''' The host Application is fetched first and Globals.ThisAddIn is published next, so both are
    ''' available to the cached-data, control and component setup that follows.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Outlook.Application)(GetType(Microsoft.Office.Interop.Outlook.Application), "Application")
        Globals.ThisAddIn = Me
        Global.System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    ''' <summary>
    ''' OnStartup raises the Startup event, which ThisAddIn_Startup handles. All tree building and
    ''' event hookup therefore happens after initialization has finished.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub FinishInitialization()
        Me.OnStartup()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub InitializeDataBindings()
        ' BindToData runs inside the add-in's own BeginInit and EndInit, and the pane collection's
        ' init sits nested within them.
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeCachedData()
        ' Without a data host there is no cached data to restore. When a host exists, cached
        ' members are filled only once its cache is initialized.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeData()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BindToData()
    End Sub

    ''' <summary>
    ''' StartCaching, StopCaching, IsCached and NeedsFill each pass this add-in and a member name to
    ''' the data host. Unlike InitializeCachedData, they expect DataHost not to be Nothing.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub EndInitialization()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Private Sub InitializeComponents()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>
    Protected Overrides Sub OnShutdown()
        ' Task panes are disposed before the base shutdown runs.
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

#End Region

#Region "INI file access"

    ''' <summary>
    ''' ANSI variant of the Win32 INI reader. VBByRefStr lets the API write into the preallocated
    ''' String buffer that ReadIni passes.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Returns the value of item in section, or defaultValue when the key or the file is missing.
    ''' The buffer holds Max_Path (255) characters. The API writes at most 254 characters plus a
    ''' terminator and returns how many it copied, so Left removes the unused nulls, and longer
    ''' values are cut at 254. Example: a stored value abc returns retLen 3, and Left yields abc.
    ''' </summary>
    Public Function ReadIni(ByVal fileName As String, ByVal section As String, ByVal item As String, Optional ByVal defaultValue As String = "") As String
        Dim ret As New String(Chr(0), Max_Path)
        Dim retLen As Integer

        retLen = GetPrivateProfileString(section, item, defaultValue, ret, Max_Path, fileName)
        ReadIni = Left(ret, retLen)
    End Function
#End Region

#Region "New Inspector"

    ''' <summary>
    ''' Wrappers keyed by Inspector. Dictionary.Add throws on a duplicate key, so each Inspector can
    ''' be added only once.
    ''' </summary>
    Private inspectorWrappersValue As New Dictionary(Of Outlook.Inspector, InspectorWrapper)

    Public ReadOnly Property InspectorWrappers() As Dictionary(Of Outlook.Inspector, InspectorWrapper)
        Get
            Return inspectorWrappersValue
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The order of steps matters. The Log flag is read first so later WriteLog calls work. The
    ''' data folder is created before the cache paths are used. The event sources are hooked and
    ''' already open inspectors are wrapped. oApp and oNS are set before the tree builds, which log
    ''' in and need oNS to find the server name.
    ''' </summary>
    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        Dim regKey As RegistryKey = Nothing
        Dim results As String
        Dim results2 As Object
        Dim tmpStr As String = ""
        Dim tmpStr2 As String = ""
        Dim regValue As String = "N"
        Dim regValue2 As String = ""

        Dim myAttach As Outlook.Attachment
        Dim myInspector As Outlook.Inspector

        Try
            ' A missing key or any read error leaves logging off. Only a Y, in any case, turns it
            ' on.
            regKey = Registry.CurrentUser.OpenSubKey(appreg, False)
            If Not (regKey Is Nothing) Then
                regValue = regKey.GetValue("Log", "N")
            Else
                regValue = "N"
            End If
        Catch ex As Exception
            regValue = "N"
        End Try
        If regValue.Equals("Y", StringComparison.CurrentCultureIgnoreCase) Then
            bLog = True
        Else
            bLog = False
        End If
        ' Creates the cache folder so that SaveTreeView and the log can write their files there.
        If Not Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\EnhancedEMM") Then
            Directory.CreateDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\EnhancedEMM")
        End If
        TreeNodesFavouritesFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\EnhancedEMM\TreeNodesFavourites.XML"
        TreeNodesMattersFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\EnhancedEMM\TreeNodesMatters.XML"
        ExcludeAddressFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\EnhancedEMM\ExcludeAddress.txt"
        LogFile = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\EnhancedEMM\EnhancedEMMLog.txt"

        WriteLog("***************************************************************")
        WriteLog("Enhanced EMM Add In Loaded")
        WriteLog("Enhanced EMM version: " & My.Application.Info.Version.ToString)

        ' Assigning these WithEvents fields attaches NewInspector and ItemSend. Inspectors already
        ' open when startup runs were created before the handler was attached, so the loop passes
        ' each one through the same handler.
        inspectors = Application.Inspectors
        mSendEvent = Application

        For Each myInspector In inspectors
            Inspectors_NewInspector(myInspector)
        Next
        Try
            ' bolTrial stays True when the HKLM key is absent, when the value cannot be read, or
            ' when it holds any other string. The default 1111111-111 applies when the value is
            ' missing. Under Option Compare Text the = comparison ignores case.
            bolTrial = True
            regKey = Registry.LocalMachine.OpenSubKey(appreg, False)
            If Not (regKey Is Nothing) Then
                If regKey.GetValue("LicenseKey", "1111111-111") = "LICENSE-KEY-PLACEHOLDER" Then
                    bolTrial = False
                Else
                    bolTrial = True
                End If
            End If
        Catch ex As Exception
            bolTrial = True
        End Try


        WriteLog("TreeNodes.XML = " + System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TreeNodes.XML")

        ' Must be set here, before UpdateMyFavourites and UpdateMyMatters. WorksiteLogin calls
        ' GetWorksiteServerName, and that method scans oNS.Folders.
        oApp = Application
        oNS = oApp.GetNamespace("MAPI")
        regKey = Registry.CurrentUser.OpenSubKey(appreg, False)
        ' The HKCU key is created on first start, so the trees are built with the default settings.
        If regKey Is Nothing Then
            regKey = EnhancedEMMRibbon.CreateCurrentUserRegKey(appreg)
        End If
        ' Both options default to Y. The favourites tree is built first, so the first login
        ' happens there, and UpdateMyMatters then reuses the connected session.
        If Not (regKey Is Nothing) Then
            tmpStr = regKey.GetValue("ShowSendMyFavourites", "Y")
            If String.Equals(tmpStr, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                ShowMyFavourites = True
                WriteLog("Send My Favourites enabled")
                WriteLog("Updating My Favourites XML")
                UpdateMyFavourites()
            Else
                ShowMyFavourites = False
                WriteLog("Send My Favourites disabled")
                WriteLog("Not updating My Favourites XML")
            End If
            tmpStr = regKey.GetValue("ShowSendMyMatters", "Y")
            If String.Equals(tmpStr, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                ShowMyMatters = True
                WriteLog("Send My Matters enabled")
                WriteLog("Updating My Matters XML")
                UpdateMyMatters()
            Else
                ShowMyMatters = False
                WriteLog("Send My Matters disabled")
                WriteLog("Not updating My Matters XML")
            End If

        End If

        regKey = Nothing

    End Sub

    ''' <summary>
    ''' Logs out on shutdown. WorksiteLogout does nothing to the server when no session exists.
    ''' </summary>
    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs)
        WriteLog("Enhanced EMM Add In shutting down")
        WorksiteLogout()
    End Sub

    ''' <summary>
    ''' When online, logs in, refreshes the favourites folder of the first database's work area,
    ''' rebuilds trvFavourites and overwrites its XML cache. The five images are added in a fixed
    ''' order: 0 workspace, 1 category, 2 tab, 3 folder, 4 emailfolder. When offline, loads
    ''' trvFavourites from the cache instead. An exception after login marks the server disconnected
    ''' but does not fall back to the cache.
    ''' </summary>
    Public Shared Sub UpdateMyFavourites()
        Dim objiManFavouritesFolder As IManFavoritesFolder
        Dim objiManFolder As IManFolder
        Dim counter As Integer
        Dim objiManWorkarea As IManWorkArea
        Dim objImageList As New ImageList

        Try
            If WorksiteLogin() Then
                WriteLog("Worksite connected")
                bWorksiteConnected = True
                WriteLog("Building My Favourites tree view from Worksite")
                counter = 0
                ' Only the session of the first database in the collection, which is indexed from
                ' 1, supplies the work area.
                objiManWorkarea = iSession.Databases.ItemByIndex(1).Session.WorkArea
                objiManFavouritesFolder = objiManWorkarea.FavoritesFolder
                ' Both the folder and its subfolder list are refreshed before the walk reads them.
                objiManFavouritesFolder.Refresh()
                objiManFavouritesFolder.SubFolders.Refresh()


                objImageList.Images.Add(My.Resources.workspace)
                objImageList.Images.Add(My.Resources.category)
                objImageList.Images.Add(My.Resources.tab)
                objImageList.Images.Add(My.Resources.folder)
                objImageList.Images.Add(My.Resources.emailfolder)
                ' A new TreeView replaces the shared one, so Clear on this fresh view has nothing
                ' to remove.
                trvFavourites = New TreeView
                trvFavourites.Nodes.Clear()
                trvFavourites.Sort()
                trvFavourites.ImageList = objImageList
                ' counter is 0, so the keys of top-level nodes start at 1.
                RecurseFavouritesFolders(trvFavourites, objiManFavouritesFolder, counter)
                SaveTreeView(trvFavourites, TreeNodesFavouritesFile)
            Else
                WriteLog("Worksite not connected")
                bWorksiteConnected = False
                LoadTreeView(trvFavourites, TreeNodesFavouritesFile)
            End If

        Catch ex As Exception
            bWorksiteConnected = False
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        objiManFavouritesFolder = Nothing
        objiManWorkarea = Nothing
    End Sub

    ''' <summary>
    ''' Follows the same flow as UpdateMyFavourites, but for the subscription folder. It also stores
    ''' the server mail domain in the matters cache and reads it back from there, so strEmailServer
    ''' is available offline.
    ''' </summary>
    Public Shared Sub UpdateMyMatters()
        Dim objiManMatters As IManSubscriptionFolder
        Dim objiManMattersFolder As IManFolder
        Dim counter As Integer
        Dim objiManWorkarea As IManWorkArea
        Dim objImageList As New ImageList

        Try
            If WorksiteLogin() Then
                WriteLog("Worksite connected")
                bWorksiteConnected = True
                WriteLog("Building My Matters tree view from Worksite")
                counter = 0
                objiManWorkarea = iSession.Databases.ItemByIndex(1).Session.WorkArea
                objiManMatters = objiManWorkarea.SubscriptionFolder
                objiManMatters.Refresh()
                objiManMatters.SubFolders.Refresh()


                objImageList.Images.Add(My.Resources.workspace)
                objImageList.Images.Add(My.Resources.category)
                objImageList.Images.Add(My.Resources.tab)
                objImageList.Images.Add(My.Resources.folder)
                objImageList.Images.Add(My.Resources.emailfolder)
                trvMatters = New TreeView
                trvMatters.Nodes.Clear()
                trvMatters.Sort()
                trvMatters.ImageList = objImageList
                RecurseFolders(trvMatters, objiManMatters, counter)
                ' SaveTreeView rewrites the whole file, so WriteEmailServer must run after it; in
                ' the reverse order the domain element would be lost. An empty domain is not
                ' written, and the offline path then reads back an empty string.
                SaveTreeView(trvMatters, TreeNodesMattersFile)
                If Not strEmailServer = "" Then
                    WriteEmailServer(strEmailServer)
                End If
            Else
                WriteLog("Worksite not connected")
                bWorksiteConnected = False
                LoadTreeView(trvMatters, TreeNodesMattersFile)
                strEmailServer = LoadEmailServer()
            End If

        Catch ex As Exception
            bWorksiteConnected = False
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        objiManMatters = Nothing
        objiManWorkarea = Nothing
    End Sub


    ''' <summary>
    ''' Returns the text of the first Subdomain element anywhere in the matters cache. It returns an
    ''' empty string when the file or the element is missing, or when loading fails. XmlResolver is
    ''' set to Nothing, so loading resolves no external resources such as a DTD.
    ''' </summary>
    Public Shared Function LoadEmailServer() As String
        Dim myXMLDoc As New XmlDocument
        Dim myXMLNode As XmlNode = Nothing
        Dim strEmailServer As String = ""

        Try
            If File.Exists(TreeNodesMattersFile) Then
                myXMLDoc.XmlResolver = Nothing
                myXMLDoc.Load(TreeNodesMattersFile)
                myXMLNode = myXMLDoc.SelectSingleNode("//Subdomain")
                If Not myXMLNode Is Nothing Then
                    strEmailServer = myXMLNode.InnerText
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        Return strEmailServer
    End Function

    ''' <summary>
    ''' Appends, under the root of the existing matters cache, an EmailServer element with one
    ''' Subdomain child, then saves the file. Each call appends another element. UpdateMyMatters
    ''' calls it right after SaveTreeView has rewritten the file, so the file then holds exactly
    ''' one. Nothing is written when the file does not exist.
    ''' </summary>
    Public Shared Sub WriteEmailServer(ByVal strEmailServer)
        Dim myXMLDoc As New XmlDocument
        Dim myElementDomain As XmlElement
        Dim myElementSubdomain As XmlElement

        Try
            If File.Exists(TreeNodesMattersFile) Then
                myXMLDoc.XmlResolver = Nothing
                myXMLDoc.Load(TreeNodesMattersFile)

                myElementDomain = myXMLDoc.CreateElement("EmailServer")
                myElementSubdomain = myXMLDoc.CreateElement("Subdomain")
                myElementSubdomain.InnerText = strEmailServer
                myElementDomain.AppendChild(myElementSubdomain)
                myXMLDoc.DocumentElement.AppendChild(myElementDomain)
                myXMLDoc.Save(TreeNodesMattersFile)
            End If
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        myElementDomain = Nothing
        myElementSubdomain = Nothing
        myXMLDoc = Nothing
    End Sub

    ''' <summary>
    ''' Walks the children of objParentFolder and adds nodes under objNode, or at the top of the
    ''' tree when objNode is Nothing. Shortcuts to workspaces become image-0 nodes and recurse back
    ''' into this method. Shortcuts to folders become image-3 nodes, at the top level only.
    ''' Categories and plain folders pass their children to RecurseFolders, so everything beneath
    ''' them follows the matters rules.
    ''' </summary>
    Public Shared Sub RecurseFavouritesFolders(ByVal trvFavourites As TreeView, ByVal objParentFolder As IManFolder, ByVal nodecount As Integer, Optional ByVal objNode As TreeNode = Nothing)
        Dim newNode As TreeNode = Nothing
        Dim objiManFolder As IManFolder
        Dim objiManFolderResolved As IManFolder
        Dim objiManFolderShortcut As IManFolderShortcut
        Dim counter As Integer
        Dim folderID As Integer
        Dim emaillocation As String
        Dim objiManWorkspaceResolved As IManWorkspace
        Dim objemailfolder As IManFolder
        Dim tempobject As Object
        Dim workspaceobject As Object

        Try
            For Each objiManFolder In objParentFolder.SubFolders
                ' nodecount is passed ByVal, so the increments here are not seen by the caller. A
                ' child's keys continue from its parent's key, and the same key can appear in
                ' several places. Example: starting from 0, the first top-level node gets key 1,
                ' its first child key 2, and the second top-level node also key 2.
                nodecount = nodecount + 1
                Select Case objiManFolder.ObjectType.ObjectType
                    Case imObjectType.imFolderShortcut
                        objiManFolderShortcut = objiManFolder
                        ' A shortcut that does not resolve gets no node.
                        objiManFolderResolved = objiManFolderShortcut.Resolve
                        If objiManFolderResolved IsNot Nothing Then
                            Select Case objiManFolderResolved.ObjectType.ObjectType
                                Case imObjectType.imWorkspace
                                    objiManWorkspaceResolved = objiManFolderResolved
                                    ' FindEmailFolder receives the workspace's ObjectID. When it
                                    ' returns Nothing, the workspace node is left unchecked with
                                    ' no Tag or tooltip.
                                    objemailfolder = EnhancedEMMRibbon.FindEmailFolder(objiManWorkspaceResolved.ObjectID)
                                    If objNode Is Nothing Then
                                        WriteLog("Adding Workspace : " + (objiManFolderShortcut.Name))
                                        newNode = trvFavourites.Nodes.Add(nodecount.ToString, objiManFolderShortcut.Name, 0)

                                    Else
                                        WriteLog("Adding Workspace : " + (objiManFolderShortcut.Name))
                                        newNode = objNode.Nodes.Add(nodecount.ToString, objiManFolderShortcut.Name, 0)
                                    End If
                                    If Not objemailfolder Is Nothing Then
                                        newNode.Checked = True
                                        newNode.Tag = GetFolderTag(objemailfolder)
                                        newNode.ToolTipText = GetiManFolderPath(objemailfolder)
                                        WriteLog("Email folder tag : " & newNode.Tag)
                                        WriteLog("Email folder path : " & newNode.ToolTipText)
                                    Else
                                        newNode.Checked = False
                                    End If
                                    newNode.SelectedImageIndex = 0
                                    If objiManWorkspaceResolved.SubFolders.Count > 0 Then
                                        RecurseFavouritesFolders(trvFavourites, objiManWorkspaceResolved, nodecount, newNode)
                                    End If
                                Case imObjectType.imFolder
                                    ' In the favourites walk, a shortcut that resolves to a folder
                                    ' adds a node only at the top level. Below it nothing is
                                    ' added, and its subfolders are not walked.
                                    If objNode Is Nothing Then
                                        WriteLog("Adding Folder to My Favourites : " + (objiManFolderShortcut.Name))
                                        newNode = trvFavourites.Nodes.Add(nodecount.ToString, objiManFolderShortcut.Name, 3)
                                        newNode.Checked = True
                                        newNode.Tag = GetFolderTag(objiManFolderResolved)
                                        newNode.SelectedImageIndex = 3
                                    End If
                            End Select
                        End If
                    Case imObjectType.imCategory
                        ' At the top level, only workspace and folder shortcuts get nodes. Folder
                        ' shortcuts are added only at the top level. The children of a top-level
                        ' category or folder then go to the top level of the tree.
                        If objNode Is Nothing Then
                            newNode = Nothing
                        Else
                            ' Category nodes keep the server ObjectID as their Tag rather than a
                            ' filing tag, and are left unchecked.
                            newNode = objNode.Nodes.Add(nodecount.ToString, objiManFolder.Name, 2)
                            newNode.Tag = objiManFolder.ObjectID
                            newNode.SelectedImageIndex = 2
                        End If
                        If objiManFolder.SubFolders.Count > 0 Then
                            RecurseFolders(trvFavourites, objiManFolder, nodecount, newNode)
                        End If
                    Case imObjectType.imFolder
                        If objNode Is Nothing Then
                            newNode = Nothing
                        Else

                            newNode = objNode.Nodes.Add(nodecount.ToString, objiManFolder.Name, 3)
                            newNode.Checked = True
                            newNode.Tag = GetFolderTag(objiManFolder)
                            newNode.SelectedImageIndex = 3
                        End If
                        If objiManFolder.SubFolders.Count > 0 Then
                            RecurseFolders(trvFavourites, objiManFolder, nodecount, newNode)
                        End If
                End Select
            Next
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        newNode = Nothing
        objiManWorkspaceResolved = Nothing
        objiManFolderResolved = Nothing
        objiManFolder = Nothing
    End Sub

    ''' <summary>
    ''' Builds the matters tree and also serves the nested levels of the favourites tree.
    ''' Subscription folders become image-1 nodes and are walked further. Shortcuts to workspaces
    ''' become image-0 nodes, as in the favourites walk. Shortcuts that resolve to subscription
    ''' folders or plain folders add nothing. As in the favourites walk, top-level categories and
    ''' folders get no node, and their children are placed at the top level.
    ''' </summary>
    Public Shared Sub RecurseFolders(ByVal trvMatters As TreeView, ByVal objParentFolder As IManFolder, ByVal nodecount As Integer, Optional ByVal objNode As TreeNode = Nothing)
        Dim newNode As TreeNode = Nothing
        Dim objiManFolder As IManFolder
        Dim objiManFolderResolved As IManFolder
        Dim objiManFolderShortcut As IManFolderShortcut
        Dim counter As Integer
        Dim folderID As Integer
        Dim emaillocation As String
        Dim objiManWorkspaceResolved As IManWorkspace
        Dim objemailfolder As IManFolder = Nothing
        Dim tempobject As Object
        Dim workspaceobject As Object
        Dim objSubscriptionFolder As IManSubscriptionFolder
        Dim newnodeparent As TreeNode = Nothing

        Try
            For Each objiManFolder In objParentFolder.SubFolders
                nodecount = nodecount + 1
                Select Case objiManFolder.ObjectType.ObjectType
                    Case imObjectType.imSubscriptionFolder
                        If objNode Is Nothing Then
                            ' The leading underscore is part of the node text, so it is saved into
                            ' the XML cache as well.
                            newNode = trvMatters.Nodes.Add(nodecount.ToString, "_" + objiManFolder.Name, 1)
                        Else
                            newNode = objNode.Nodes.Add(nodecount.ToString, "_" + objiManFolder.Name, 1)
                        End If
                        newNode.SelectedImageIndex = 1
                        If objiManFolder.SubFolders.Count > 0 Then
                            RecurseFolders(trvMatters, objiManFolder, nodecount, newNode)
                        End If

                    Case imObjectType.imFolderShortcut
                        objiManFolderShortcut = objiManFolder
                        objiManFolderResolved = objiManFolderShortcut.Resolve
                        If objiManFolderResolved IsNot Nothing Then
                            Select Case objiManFolderResolved.ObjectType.ObjectType
                                ' A shortcut that resolves to a subscription folder matches this
                                ' empty case and adds nothing.
                                Case imObjectType.imSubscriptionFolder
                                Case imObjectType.imWorkspace
                                    objiManWorkspaceResolved = objiManFolderResolved
                                    objemailfolder = EnhancedEMMRibbon.FindEmailFolder(objiManWorkspaceResolved.ObjectID)
                                    If objNode Is Nothing Then
                                        WriteLog("Adding Workspace : " + (objiManFolderShortcut.Name))
                                        newNode = trvMatters.Nodes.Add(nodecount.ToString, objiManFolderShortcut.Name, 0)

                                    Else
                                        WriteLog("Adding Workspace : " + (objiManFolderShortcut.Name))
                                        newNode = objNode.Nodes.Add(nodecount.ToString, objiManFolderShortcut.Name, 0)
                                    End If
                                    If Not objemailfolder Is Nothing Then
                                        newNode.Checked = True
                                        newNode.Tag = GetFolderTag(objemailfolder)
                                        newNode.ToolTipText = GetiManFolderPath(objemailfolder)
                                        WriteLog("Email folder tag : " & newNode.Tag)
                                        WriteLog("Email folder path : " & newNode.ToolTipText)
                                    Else
                                        newNode.Checked = False
                                    End If
                                    newNode.SelectedImageIndex = 0
                                    If objiManWorkspaceResolved.SubFolders.Count > 0 Then
                                        RecurseFolders(trvMatters, objiManWorkspaceResolved, nodecount, newNode)
                                    End If
                            End Select
                        End If
                    Case imObjectType.imCategory
                        If objNode Is Nothing Then
                            newNode = Nothing
                        Else
                            newNode = objNode.Nodes.Add(nodecount.ToString, objiManFolder.Name, 2)
                            newNode.Tag = objiManFolder.ObjectID
                            newNode.SelectedImageIndex = 2
                        End If
                        If objiManFolder.SubFolders.Count > 0 Then
                            RecurseFolders(trvMatters, objiManFolder, nodecount, newNode)
                        End If
                    Case imObjectType.imFolder
                        If objNode Is Nothing Then
                            newNode = Nothing
                        Else

                            newNode = objNode.Nodes.Add(nodecount.ToString, objiManFolder.Name, 3)
                            newNode.Checked = True
                            newNode.Tag = GetFolderTag(objiManFolder)
                            ' Walks up to the nearest workspace node (image 0), whose Tag holds
                            ' the workspace email folder's tag when one was found. A folder whose
                            ' own tag equals that Tag gets image 4; any other folder gets image 3.
                            ' Under Option Compare Text this comparison ignores case. If no
                            ' ancestor has image 0, the walk reaches Nothing and throws, and the
                            ' Catch ends this level.
                            newnodeparent = newNode.Parent
                            While newnodeparent.ImageIndex <> 0
                                newnodeparent = newnodeparent.Parent
                            End While
                            If newNode.Tag = newnodeparent.Tag Then
                                newNode.ImageIndex = 4
                                newNode.SelectedImageIndex = 4
                            Else
                                newNode.ImageIndex = 3
                                newNode.SelectedImageIndex = 3
                            End If
                        End If
                        If objiManFolder.SubFolders.Count > 0 Then
                            RecurseFolders(trvMatters, objiManFolder, nodecount, newNode)
                        End If
                End Select
            Next
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        newNode = Nothing
        objiManWorkspaceResolved = Nothing
        objiManFolderResolved = Nothing
        objiManFolder = Nothing
        objSubscriptionFolder = Nothing
    End Sub


    ''' <summary>
    ''' Joins folder names from iFldr upward with backslashes and stops below the root-level folder.
    ''' The root's name is left out unless iFldr is itself root-level. Example: for Email under Docs
    ''' under root Matter, the loop adds Email and moves to Docs, then makes Docs\Email and moves to
    ''' Matter, where it stops and returns Docs\Email. The result is used as the tooltip of
    ''' workspace nodes.
    ''' </summary>
    Public Shared Function GetiManFolderPath(ByVal iFldr As IManFolder) As String
        Dim FolderTag As String = ""
        ' Loop with folder delimiters until the folder is a root level one 
        Do
            If FolderTag = "" Then
                FolderTag = iFldr.Name
            Else
                FolderTag = iFldr.Name + "\" + FolderTag
            End If
            If Not iFldr.IsRootLevelFolder Then
                iFldr = iFldr.Parent
            End If
        Loop While Not iFldr.IsRootLevelFolder
        Return FolderTag
    End Function

    ''' <summary>
    ''' Builds a filing tag from three parts joined by tildes: the folder's address, a bracketed
    ''' workspace reference and the full folder path. Example with no FullEmail, folder number 42,
    ''' database DB1 with no alias, firm ID F, format 0, server srv and path Matter\Email:
    ''' {F42}.DB1@srv~[F-DB1.FID42]~\\Matter\Email. An input of Nothing returns an empty string.
    ''' </summary>
    Public Shared Function GetFolderTag(ByVal emailfolder As IManFolder) As String
        Dim folderTag As String = ""
        Dim workspaceTag As String
        Dim folderPath As String
        Dim iFldr As IManFolder
        Dim FolderID As String
        Dim firmID As String
        Dim Dbname As String
        Dim enableclientmattertagformat As String
        Dim objRegKey As Microsoft.Win32.RegistryKey

        If Not emailfolder Is Nothing Then
            Try
                ' If reading the address throws, the first part stays empty and the result then
                ' begins with a tilde.
                If Not emailfolder.FullEmail = "" Then
                    folderTag = emailfolder.FullEmail
                Else
                    folderTag = "{F" + emailfolder.FolderID.ToString + "}" + "." + emailfolder.Database.Name + "@" + ThisAddIn.strEmailServer
                End If
            Catch ex As Exception
            End Try

            Try
                ' The firm ID comes from HKLM and falls back to the literal default when the key
                ' or value is missing or cannot be read.
                objRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Interwoven\Worksite\8.0\EMM", False)
                If Not (objRegKey Is Nothing) Then
                    firmID = objRegKey.GetValue("FirmID", "IWOV")
                    objRegKey.Close()
                Else
                    firmID = "IWOV"
                End If
            Catch ex As Exception
                firmID = "IWOV"
            End Try

            Try
                ' The database name is looked up as a value name in this HKCU key, so an alias can
                ' be registered for each database. Without one, the name itself is used.
                objRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Interwoven\WorkSite\8.0\EMM\Databases", False)
                If Not (objRegKey Is Nothing) Then
                    Dbname = objRegKey.GetValue(emailfolder.Database.Name, emailfolder.Database.Name)
                    objRegKey.Close()
                Else
                    Dbname = emailfolder.Database.Name
                End If
            Catch ex As Exception
                Dbname = emailfolder.Database.Name
            End Try

            Try
                objRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Interwoven\WorkSite\8.0\EMM\Config", False)
                If Not (objRegKey Is Nothing) Then
                    ' Any non-zero value switches the folder part from FID plus the folder number
                    ' to two workspace attribute values joined by a dot.
                    enableclientmattertagformat = objRegKey.GetValue("EnableClientMatterTagFormat", 0)
                    objRegKey.Close()
                Else
                    enableclientmattertagformat = 0
                End If
            Catch ex As Exception
                enableclientmattertagformat = 0
            End Try

            If enableclientmattertagformat = 0 Then
                FolderID = "FID" & emailfolder.FolderID.ToString
            Else
                FolderID = emailfolder.Workspace.GetAttributeValueByID(25) & "." & emailfolder.Workspace.GetAttributeValueByID(26)
            End If
            workspaceTag = "[" + firmID + "-" + Dbname + "." + FolderID + "]"

            ' Unlike GetiManFolderPath, this walk includes the root-level folder's name and adds
            ' two leading backslashes. Any error replaces the whole path part with Unknown.
            Try
                folderPath = emailfolder.Name
                If Not (emailfolder.IsRootLevelFolder) Then
                    iFldr = emailfolder.Parent
                    folderPath = iFldr.Name + "\" + folderPath
                    Do While Not (iFldr.IsRootLevelFolder)
                        iFldr = iFldr.Parent
                        folderPath = iFldr.Name + "\" + folderPath
                    Loop
                End If
                folderPath = "\\" + folderPath
            Catch ex As Exception
                folderPath = "Unknown"
            End Try

            folderTag = folderTag + "~" + workspaceTag + "~" + folderPath
        End If

        Return folderTag
    End Function


    ''' <summary>
    ''' Replaces trvMatters with four fixed nodes that use images 0 to 3 of a four-image list. It
    ''' makes no server call and writes no cache.
    ''' </summary>
    Private Sub UpdateMyMattersDemo()
        Dim objImageList As New ImageList
        Dim node As TreeNode

        objImageList.Images.Add(My.Resources.workspace)
        objImageList.Images.Add(My.Resources.category)
        objImageList.Images.Add(My.Resources.tab)
        objImageList.Images.Add(My.Resources.folder)
        trvMatters = New TreeView
        trvMatters.Sort()
        trvMatters.ImageList = objImageList
        node = trvMatters.Nodes.Add("Number one")
        node.ImageIndex = 0
        node = trvMatters.Nodes.Add("ZNumber two")
        node.ImageIndex = 1
        node = trvMatters.Nodes.Add("Number three")
        node.ImageIndex = 2
        node = trvMatters.Nodes.Add("ANumber four")
        node.ImageIndex = 3
    End Sub

    ''' <summary>
    ''' Only mail items get a wrapper. mMailEvent holds just the mail opened most recently, and each
    ''' call overwrites it. The method runs both from the event and directly from the startup loop.
    ''' </summary>
    Public Sub Inspectors_NewInspector(ByVal Inspector As Microsoft.Office.Interop.Outlook.Inspector) Handles inspectors.NewInspector
        If TypeOf Inspector.CurrentItem Is Outlook.MailItem Then
            inspectorWrappersValue.Add(Inspector, New InspectorWrapper(Inspector))
            mMailEvent = Inspector.CurrentItem
        End If
    End Sub

    ''' <summary>
    ''' Logs out and closes the DMS only when a session exists, and ignores any error from either
    ''' call. Both fields are cleared in every case, so the next WorksiteLogin starts with a new DMS
    ''' object.
    ''' </summary>
    Public Shared Sub WorksiteLogout()

        If Not iSession Is Nothing Then
            Try
                iSession.Logout()
                iDMS.Close()
            Catch

            End Try
        End If
        iSession = Nothing
        iDMS = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when the shared session is connected after the attempt, and then reads the
    ''' server mail domain into strEmailServer. The DMS object and its session are made once and
    ''' reused. A session is added only when the DMS has none, and login happens only when that
    ''' session is not connected. When no server name is found, iSession stays Nothing, reading it
    ''' throws, and the Catch logs the error and returns False.
    ''' </summary>
    Public Shared Function WorksiteLogin() As Boolean
        Dim objRegKey As RegistryKey

        Dim iservername As String = ""
        Dim strkey As String
        Dim objiManVault As IManVault
        Dim objiManFolder As IManFolder
        Dim objiManFolderResolved As IManFolder
        Dim objiManWorkspaceResolved As IManWorkspace
        Dim emaillocation As String
        Dim globalFolderTag As String
        Dim folderID As Integer
        Dim Dbname As String
        Dim firmID As String
        Dim folderTag As String
        Dim workspaceTag As String
        Dim objiManCategory As IManCategory
        Dim objiManHistory As IManHistoryFolder
        Dim workspaceobject As Object
        Dim bReturn As Boolean = False
        Dim sDemoID As String
        Dim sDemoPassword As String

        Try

            If iDMS Is Nothing Then
                iDMS = New ManDMSClass
            End If

            If iDMS.Sessions.Count = 0 Then
                iservername = ThisAddIn.GetWorksiteServerName()
                WriteLog("Worksite Server - " + iservername)
                If Not iservername = "" Then
                    iSession = iDMS.Sessions.Add(iservername)
                End If
            End If

            If (iDMS.Sessions.Count > 0) And (iSession.Connected = False) Then
                objRegKey = Registry.CurrentUser.OpenSubKey(appreg, False)
                If objRegKey Is Nothing Then
                    objRegKey = EnhancedEMMRibbon.CreateCurrentUserRegKey(appreg)
                End If

                ' Logs in with the HKCU DemoID and DemoPassword values when both are non-empty,
                ' and with the session's trusted login otherwise.
                sDemoID = objRegKey.GetValue("DemoID", "")
                sDemoPassword = objRegKey.GetValue("DemoPassword", "")

                If Not sDemoID = "" And Not sDemoPassword = "" Then
                    WriteLog("Logging in with demo id and password")
                    iSession.Login(sDemoID, sDemoPassword)
                Else
                    WriteLog("Logging in with trusted login")
                    iSession.TrustedLogin()
                End If
            End If

            If iSession.Connected Then
                bReturn = True
                Try
                    ' If the Email Domain configuration item is missing, strEmailServer is left
                    ' empty and the login still counts as successful.
                    strEmailServer = iSession.ConfigurationData.ItemByName("Email Domain").Value
                Catch
                    strEmailServer = ""
                End Try
            Else
                bReturn = False
            End If
        Catch ex As Exception
            WriteLog(ex.StackTrace & " : " & ex.Message)
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Looks for a top-level Outlook folder with the first of the two names, checking the second
    ''' name only when the first is absent; the comparison ignores case under Option Compare Text.
    ''' If that folder's first subfolder has a Description, the subfolder's name is taken as the
    ''' server. Failing that, it reads Last Server from the HKCU registered-servers key. It returns
    ''' an empty string when neither source gives a name.
    ''' </summary>
    Public Shared Function GetWorksiteServerName() As String
        Dim counter As Integer
        Dim objOLFolders As Outlook.Folders
        Dim objRegKey As RegistryKey
        Dim ServerName As String = ""

        objOLFolders = Nothing
        Try
            ' Outlook's Folders collection is indexed from 1.
            For counter = 1 To oNS.Folders.Count
                If oNS.Folders(counter).Name = "FileSite" Then
                    objOLFolders = oNS.Folders("FileSite").Folders
                    Exit For
                End If
            Next
            If objOLFolders Is Nothing Then
                For counter = 1 To oNS.Folders.Count
                    If oNS.Folders(counter).Name = "MailSite" Then
                        objOLFolders = oNS.Folders("MailSite").Folders
                        Exit For
                    End If
                Next
            End If
            If objOLFolders IsNot Nothing AndAlso objOLFolders.Count > 0 Then
                If Not objOLFolders.Item(1).Description Is Nothing Then
                    ServerName = objOLFolders.Item(1).Name
                End If
            End If
            If ServerName = "" Then
                WriteLog("Checking registry HKCU\Software\Interwoven\WorkSite\8.0\Common\Login\RegisteredServers\Last Server for server name")
                objRegKey = Registry.CurrentUser.OpenSubKey("Software\Interwoven\WorkSite\8.0\Common\Login\RegisteredServers", False)
                If Not objRegKey Is Nothing Then
                    ServerName = objRegKey.GetValue("Last Server", "")
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        GetWorksiteServerName = ServerName
        objRegKey = Nothing
        objOLFolders = Nothing
    End Function

    ''' <summary>
    ''' Recursively copies the text, tag, image index, check state and tooltip of each TreeNode into
    ''' MyNode objects for XML serialization. Node keys and SelectedImageIndex are not copied. An
    ''' exception stops the copy and returns the nodes gathered so far.
    ''' </summary>
    Private Shared Function BuildMyNodes(treeNodes As TreeNodeCollection) As List(Of MyNode)
        Dim nodeData As MyNode
        Dim myNodes As New List(Of MyNode)
        Try
            For Each node As TreeNode In treeNodes
                nodeData = New MyNode(node.Text, node.Tag, node.ImageIndex, node.Checked, node.ToolTipText)
                If node.Nodes.Count > 0 Then
                    nodeData.Nodes = BuildMyNodes(node.Nodes)
                End If
                myNodes.Add(nodeData)
            Next
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        Return myNodes
    End Function

    ''' <summary>
    ''' Writes the tree to trvFile as XML. StreamWriter replaces any earlier content of the file, so
    ''' the cache holds only the latest tree. Errors are logged and not rethrown.
    ''' </summary>
    Public Shared Sub SaveTreeView(trv As TreeView, trvFile As String)
        Try
            WriteLog("Saving tree view to " & trvFile)
            Dim myNodes As List(Of MyNode) = BuildMyNodes(trv.Nodes)

            ' Serialize the list of MyNode objects to an XML document.
            Dim sw As New StreamWriter(trvFile)
            Dim writer As New XmlSerializer(myNodes.GetType())
            writer.Serialize(sw, myNodes)
            sw.Close()
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds TreeNodes from MyNode data, recursing into each child list, which must not be
    ''' Nothing. The rebuilt nodes have no key, and SelectedImageIndex is left at its default.
    ''' </summary>
    Public Shared Function BuildTreeNodes(myNodes As List(Of MyNode)) As List(Of TreeNode)
        Dim node As TreeNode
        Dim treeNodes As New List(Of TreeNode)
        Try
            For Each nodeData As MyNode In myNodes
                node = New TreeNode(nodeData.Text)
                node.Tag = nodeData.Tag
                node.ImageIndex = nodeData.ImageIndex
                node.Checked = nodeData.checked
                node.ToolTipText = nodeData.ToolTipText
                If nodeData.Nodes.Count > 0 Then
                    node.Nodes.AddRange(BuildTreeNodes(nodeData.Nodes).ToArray)
                End If
                treeNodes.Add(node)
            Next
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        Return treeNodes
    End Function

    ''' <summary>
    ''' trv is passed ByRef so that the caller's shared field receives the new TreeView. When the
    ''' file is missing, trv is left as it was, which is Nothing if no tree was built before. When
    ''' the file exists but cannot be read, trv has already been replaced and stays empty. The image
    ''' list is rebuilt in the same five-image order, because the saved ImageIndex values refer to
    ''' those positions.
    ''' </summary>
    Public Shared Sub LoadTreeView(ByRef trv As TreeView, tnFile As String)
        Dim objImageList As New ImageList

        Try
            If File.Exists(tnFile) Then
                WriteLog("Loading tree view from " & tnFile)
                objImageList.Images.Add(My.Resources.workspace)
                objImageList.Images.Add(My.Resources.category)
                objImageList.Images.Add(My.Resources.tab)
                objImageList.Images.Add(My.Resources.folder)
                objImageList.Images.Add(My.Resources.emailfolder)
                trv = New TreeView
                trv.Nodes.Clear()
                trv.Sort()
                trv.ImageList = objImageList

                ' Load the list of MyNode objects from the XML document.
                Dim myNodes As New List(Of MyNode)
                Dim reader As New XmlSerializer(myNodes.GetType)
                ' The serializer skips the EmailServer element that WriteEmailServer appends, so
                ' the tree still loads from a file that carries the domain. The file is closed
                ' even when it cannot be read.
                Using sr As New StreamReader(tnFile)
                    myNodes = reader.Deserialize(sr)
                End Using

                Dim treeNodes As List(Of TreeNode) = BuildTreeNodes(myNodes)
                trv.Nodes.AddRange(treeNodes.ToArray)
            Else
                WriteLog("Tree view xml file not found : " + tnFile)
            End If
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the log for writing at its end, creating the file when it is absent. The shared stream
    ''' and writer are replaced on every call.
    ''' </summary>
    Public Shared Sub OpenFile()
        If File.Exists(LogFile) Then
            fileStream = New FileStream(LogFile, FileMode.Append, FileAccess.Write)
        Else
            fileStream = New FileStream(LogFile, FileMode.Create, FileAccess.Write)
        End If
        streamWriter = New StreamWriter(fileStream)
    End Sub

    ''' <summary>
    ''' Each message opens the file, writes one line prefixed with the short date and time, and
    ''' closes the file again. Errors from opening the file are not caught here.
    ''' </summary>
    Public Shared Sub WriteLog(ByVal strComments As String)
        If bLog Then
            OpenFile()
            streamWriter.WriteLine(Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & strComments)
            CloseFile()
        End If

    End Sub

    ''' <summary>
    ''' Closing the writer flushes the buffered line before the stream closes. It must follow
    ''' OpenFile, because both fields are Nothing before the first call.
    ''' </summary>
    Public Shared Sub CloseFile()
        streamWriter.Close()
        fileStream.Close()
    End Sub


    ''' <summary>
    ''' Returns True only when every recipient matches a line of the exclude file; the first
    ''' recipient that matches no line ends the loop with False. A line containing @ is compared
    ''' with the whole address, and any other line with the part after @, both ignoring case. A
    ''' missing or empty file gives False. When the file exists and the message has no recipients,
    ''' the initial True is returned.
    ''' </summary>
    Private Function CheckSendOnlyAddresses(myMail As Outlook.MailItem) As Boolean
        Dim recipient As Object
        Dim objPA As Outlook.PropertyAccessor
        Dim addressReader As StreamReader

        Dim strMail As String = ""
        Dim rt As String = ""
        Dim myAdress As String = ""
        Dim strDomain As String = ""
        Dim bsendonly As Boolean = False

        WriteLog("Checking for SendOnlyEmailAddresses")
        bsendonly = True
        Try
            'Check to see if file exists
            If File.Exists(ExcludeAddressFile) Then
                ' The exclude file is reopened and read from its start for each recipient.
                For Each recipient In myMail.Recipients
                    objPA = recipient.PropertyAccessor
                    myAdress = objPA.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x39FE001E")
                    WriteLog("Checking email address : " & myAdress)
                    ' For an address name@dom the domain is dom. An address without @ uses the
                    ' recipient's Address property as its domain.
                    If myAdress.IndexOf("@") > -1 Then
                        strDomain = myAdress.Substring(myAdress.IndexOf("@") + 1, myAdress.Length - (myAdress.IndexOf("@") + 1))
                    Else
                        strDomain = recipient.Address
                    End If
                    addressReader = New StreamReader(ExcludeAddressFile)
                    If addressReader.EndOfStream Then
                        bsendonly = False
                    Else
                        ' A match sets True and leaves the loop; each line that does not match
                        ' sets False. Example: with the lines dom2 and a@dom and the recipient
                        ' a@dom, the first line is a domain that differs, giving False; the second
                        ' line equals the whole address, giving True.
                        Do While addressReader.Peek <> -1
                            strMail = addressReader.ReadLine

                            rt = ""
                            If strMail.IndexOf("@") > -1 Then
                                WriteLog("Checking " & myAdress & " against " & strMail)
                                If strMail.ToUpper = myAdress.ToUpper Then
                                    bsendonly = True
                                    Exit Do
                                Else
                                    bsendonly = False
                                End If
                            Else
                                rt = strMail
                                WriteLog("Checking " & myAdress & " against domain " & rt)
                                If rt.ToUpper = strDomain.ToUpper Then
                                    bsendonly = True
                                    Exit Do
                                Else
                                    bsendonly = False
                                End If
                            End If
                        Loop
                    End If
                    addressReader.Close()
                    addressReader = Nothing
                    If Not bsendonly Then
                        WriteLog(myAdress & " is not in the send only email addresses list")
                        Exit For
                    Else
                        WriteLog(myAdress & " is in the send only email addresses list")
                    End If
                Next
            Else
                bsendonly = False
            End If
        Catch ex As Exception
            bsendonly = False
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        objPA = Nothing
        CheckSendOnlyAddresses = bsendonly
    End Function

    ''' <summary>
    ''' Returns True as soon as one recipient's domain equals strEmailServer, ignoring case, and
    ''' False when no recipient's domain does or when an error occurs. With no recipients the loop
    ''' never runs and the initial True is returned.
    ''' </summary>
    Private Function CheckCommServerAddress(myMail As Outlook.MailItem) As Boolean
        Dim recipient As Object
        Dim objPA As Outlook.PropertyAccessor
        Dim strMail As String = ""

        Dim rt As String = ""
        Dim myAdress As String = ""
        Dim strDomain As String = ""
        Dim bcommserveraddress As Boolean = False

        WriteLog("Checking for existing comm server addresses")
        bcommserveraddress = True
        Try
            For Each recipient In myMail.Recipients
                objPA = recipient.PropertyAccessor
                myAdress = objPA.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x39FE001E")
                WriteLog("Checking email address : " & myAdress)
                If myAdress.IndexOf("@") > -1 Then
                    strDomain = myAdress.Substring(myAdress.IndexOf("@") + 1, myAdress.Length - (myAdress.IndexOf("@") + 1))
                Else
                    strDomain = recipient.Address
                End If
                If strDomain.ToUpper = strEmailServer.ToUpper Then
                    WriteLog(myAdress & " is a recognised communication server email address, disable send and file dialog as this will be filed anyway")
                    bcommserveraddress = True
                    Exit For
                Else
                    WriteLog(myAdress & " is a not a communication server email address")
                    bcommserveraddress = False
                End If
            Next
        Catch ex As Exception
            bcommserveraddress = False
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        objPA = Nothing
        Return bcommserveraddress
    End Function


    ''' <summary>
    ''' The Cancel argument is never set here, so this handler never stops a send; bcancel only
    ''' decides whether filing changes are made to the message before it goes. When strFolderTag is
    ''' already set, the checks are skipped and the tag is applied. Otherwise three checks run in
    ''' order, each only when the one before found nothing: every recipient in the exclude list, the
    ''' no-file text in the subject, and a recipient at the server mail domain.
    ''' </summary>
    Private Sub mSendEvent_ItemSend(ByVal Item As Object, ByRef Cancel As Boolean) Handles mSendEvent.ItemSend
        Dim objregkey As RegistryKey
        Dim DisableEnhancedEMM As String = "N"
        Dim myMail As Outlook.MailItem
        Dim tmpStr As String = ""
        Dim bcancel As Boolean = False

        Try
            ' SendAndFileDialog is called with 1 on entry and again on error, and with 0 after
            ' each filing branch. When no branch runs, the call with 1 is the last one.
            EnhancedEMMRibbon.SendAndFileDialog(1)
            If TypeOf Item Is Outlook.MailItem Then
                myMail = CType(Item, Outlook.MailItem)
                WriteLog("Sending email (mSendEvent_ItemSend) : " + myMail.Subject)

                'Check to see if EnhancedEMM is disabled by registry setting

                objregkey = Registry.CurrentUser.OpenSubKey(appreg, False)
                If Not (objregkey Is Nothing) Then
                    DisableEnhancedEMM = objregkey.GetValue("DisableEnhancedEMM", "N")
                End If
                ' A value of Y, in any case, skips all checks and all tagging, so the message is
                ' sent as composed.
                If String.Equals(DisableEnhancedEMM, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    WriteLog("mMailEvent_Send: EnhancedEMM disabled by registry setting")
                    bcancel = False
                Else

                    If strFolderTag = "" Then

                        WriteLog("mMailEvent_Send: Email sent using normal send button")

                        'Check to see if all email addresses are in the exclude list
                        bcancel = CheckSendOnlyAddresses(myMail)

                        If bcancel Then
                            WriteLog("all email addresses are in SendOnlyEmailAddresses registry key - disabling send and file")
                            WriteLog("mSendEvent_ItemSend 1 : setting strFolderTag (value:sendonly) for mail : " & myMail.Subject)
                            strFolderTag = "sendonly"

                        End If

                        If Not bcancel Then
                            'Check if NoFile text is found in the subject line

                            bcancel = CheckNoFileString(myMail)
                            ' When this is True, CheckNoFileString has already removed the no-file
                            ' text from the message's subject.
                            If bcancel Then

                                WriteLog("NoFileText string found in mail subject")
                                WriteLog("mSendEvent_ItemSend 2 : setting strFolderTag (value:sendonly) for mail : " & myMail.Subject)
                                strFolderTag = "sendonly"

                            End If
                        End If

                        If Not bcancel Then
                            'Check if one of the recipients is a communication server email address
                            bcancel = CheckCommServerAddress(myMail)
                            If bcancel Then
                                WriteLog("Existing coomunication server email address found i list of recipients")
                                WriteLog("mSendEvent_ItemSend 3 : setting strFolderTag (value:sendonly) for mail : " & myMail.Subject)
                                strFolderTag = "sendonly_commserver"
                            End If
                        End If

                    Else
                        WriteLog("strFolderTag value found, value : " & strFolderTag)
                        bcancel = True
                    End If

                End If

                If bcancel Then
                    ' The send-only case strips any existing subject tag and filing addresses and
                    ' writes empty filing fields. The server-address case keeps the recipients and
                    ' only adds a filing location. Any other value is applied as the chosen folder
                    ' tag. ToLower makes the case labels match whatever case the tag was set in.
                    Select Case strFolderTag.ToLower
                        Case "sendonly", ""
                            EnhancedEMMRibbon.RemoveExistingSubjectTag(myMail)
                            EnhancedEMMRibbon.RemoveExistingEmailFilingAddresses(myMail)
                            EnhancedEMMRibbon.AddMAPIFields(myMail, "", "")
                            EnhancedEMMRibbon.SendAndFileDialog(0)
                        Case "sendonly_commserver"
                            AddFilingLocation(myMail)
                            EnhancedEMMRibbon.SendAndFileDialog(0)

                        Case Else
                            EnhancedEMMRibbon.AddFilingDetails(myMail, strFolderTag)
                            EnhancedEMMRibbon.SendAndFileDialog(0)
                    End Select
                Else
                    WriteLog("bSendOnly is False")
                End If
                objregkey = Nothing
                myMail = Nothing
            End If
        Catch ex As Exception
            EnhancedEMMRibbon.SendAndFileDialog(1)
            WriteLog(ex.StackTrace & ": " & ex.Message)
        Finally
            ' The shared tag is cleared after every item, sent or failed. A tag chosen for one
            ' message therefore never carries over to the next send.
            strFolderTag = ""
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the HKCU value read below is Y. For the first recipient whose address
    ''' contains @ followed by the server mail domain, it resolves the folder that address names.
    ''' When a location is found, it sets the sent filing message class and writes the location and
    ''' a Sent status into the filing fields. Later server addresses are ignored, even when the
    ''' first one resolves to nothing.
    ''' </summary>
    Private Sub AddFilingLocation(ByRef myMail As Outlook.MailItem)
        Dim recipient As Object
        Dim objPA As Outlook.PropertyAccessor
        Dim strAddress As String = ""
        Dim strFilingLocation As String = ""
        Dim objRegKey As RegistryKey
        Dim AddFilingLocationFix As String
        Dim strMail As String = ""

        Try
            WriteLog("Checking to see if AddFilingLocationFix reg key is et : " & myMail.Subject)
            objRegKey = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, False)
            If Not objRegKey Is Nothing Then
                AddFilingLocationFix = objRegKey.GetValue("AddFilingLocationFix", "N")
                If String.Equals(AddFilingLocationFix, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    WriteLog("AddFilingLocationFix is set to Y")
                    For Each recipient In myMail.Recipients
                        objPA = recipient.PropertyAccessor
                        strAddress = objPA.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x39FE001E")
                        WriteLog("Checking email address : " & strAddress)
                        ' Contains matches any address holding @ followed by the domain text, so
                        ' with a domain of srv the address x@srvx also matches.
                        If strAddress.ToUpper.Contains("@" + strEmailServer.ToUpper) Then
                            strFilingLocation = GetFilingLocation(strAddress)
                            If Not strFilingLocation = "" Then
                                myMail.MessageClass = "IPM.Note.WorkSite.Ems.Sent"
                                WriteLog("Adding filing location to email filing fields : " & strFilingLocation)
                                EnhancedEMMRibbon.AddMAPIFilingLocation(myMail, strFilingLocation)
                                WriteLog("Adding filing status to email filing fields")
                                EnhancedEMMRibbon.AddMAPIFilingStatus(myMail, "Sent")
                            End If
                            Exit For
                        End If
                    Next
                Else
                    WriteLog("AddFilingLocationFix is set to N")
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        objRegKey = Nothing
    End Sub

    ''' <summary>
    ''' Maps a folder email address to a path of the form \\Root\...\Folder, using the part before
    ''' @. Two forms are handled: {F&lt;number&gt;}.&lt;database&gt;, looked up by folder number,
    ''' and &lt;folder email&gt;.&lt;database&gt;, found by searching that database for a folder
    ''' with that email value. A search that finds no folder or several folders yields no match. It
    ''' returns an empty string when nothing is found or on any error.
    ''' </summary>
    Private Function GetFilingLocation(ByVal strAddress As String) As String
        Dim Filingpath As String = ""
        Dim convertedAddress As String
        Dim Dbname As String
        Dim Foldername As String
        Dim objSearchParams As IManFolderSearchParameters
        Dim objiManDB As IManDatabase = Nothing
        Dim objiManDBItem As IManDatabase
        Dim objiManFolderMatched As IManFolder = Nothing
        Dim objiManStrings As IManStrings
        Dim objiManFoldersMatched As IManFolders
        Dim iMandocnum As String


        Try
            WriteLog("Locating filing location for email address : " & strAddress)
            If strAddress.IndexOf("@") > -1 Then
                convertedAddress = strAddress.Substring(0, strAddress.IndexOf("@"))
            Else
                convertedAddress = strAddress
            End If

            ' Example: {F123}.DB1@srv gives convertedAddress {F123}.DB1. The text before the first
            ' dot is {F123}; Substring(2, length-3) strips {F and } to leave 123, and the text
            ' after the dot, DB1, is the database. A local part shorter than two characters makes
            ' Substring throw, and the Catch returns an empty string.
            If convertedAddress.ToUpper.Substring(0, 2) = "{F" Then
                WriteLog("Folder Number {F...} email address type")
                iMandocnum = convertedAddress.Substring(0, convertedAddress.IndexOf("."))
                iMandocnum = iMandocnum.Substring(2, iMandocnum.Length - 3)
                Dbname = convertedAddress.Substring(convertedAddress.IndexOf(".") + 1)
                If IsNumeric(iMandocnum) Then
                    WriteLog("Folder number identified as " & iMandocnum)
                    WriteLog("Database identified as " & Dbname)
                    ' Database names are matched ignoring case, and the first match is used.
                    For Each objiManDBItem In ThisAddIn.iSession.Databases
                        If objiManDBItem.Name.ToUpper = Dbname.ToUpper Then
                            objiManDB = objiManDBItem
                            Exit For
                        End If
                    Next
                    If Not objiManDB Is Nothing Then
                        WriteLog("Searching database " & Dbname & " for folder number " & iMandocnum)
                        objiManFolderMatched = objiManDB.GetFolder(iMandocnum)
                    Else
                        WriteLog("Unable to find database " & Dbname)
                    End If
                Else
                    WriteLog("Unable to extract folder number from email address")
                    objiManFolderMatched = Nothing
                    Filingpath = ""
                End If
            Else

                'Check if email address is a folder email address
                WriteLog("Folder email address type")
                ' The last dot separates the folder email from the database, so dots inside the
                ' folder email stay with it. Example: client.matter.DB1 gives client.matter and
                ' DB1. A local part without a dot makes Substring throw, and the result is empty.
                Foldername = convertedAddress.Substring(0, convertedAddress.LastIndexOf("."))
                Dbname = convertedAddress.Substring(convertedAddress.LastIndexOf(".") + 1)
                WriteLog("Folder email identified as " & Foldername)
                WriteLog("Database identified as " & Dbname)
                objSearchParams = ThisAddIn.iDMS.CreateFolderSearchParameters
                objSearchParams.Add(imFolderAttributeID.imFolderEmail, Foldername)
                For Each objiManDBItem In ThisAddIn.iSession.Databases
                    If objiManDBItem.Name.ToUpper = Dbname.ToUpper Then
                        objiManDB = objiManDBItem
                        Exit For
                    End If
                Next
                If Not objiManDB Is Nothing Then
                    WriteLog("Searching database " & Dbname & " for folder with email address " & Foldername)
                    objiManStrings = New ManStringsClass
                    objiManStrings.Add(objiManDB.Name)
                    ' The search covers only the one matched database.
                    objiManFoldersMatched = ThisAddIn.iSession.WorkArea.SearchFolders(objiManStrings, objSearchParams)
                    Select Case objiManFoldersMatched.Count
                        Case 0
                            objiManFolderMatched = Nothing
                            WriteLog("No folders found in database " & objiManDB.Name & " with email adresss " & Foldername)
                        Case 1
                            objiManFolderMatched = objiManFoldersMatched.ItemByIndex(1)
                        Case Else
                            objiManFolderMatched = Nothing
                            WriteLog("Multiple folders found in database " & objiManDB.Name & " with email adresss " & Foldername)
                    End Select
                Else
                    WriteLog("Unable to find database " & Dbname)
                End If
            End If

            If Not objiManFolderMatched Is Nothing Then
                WriteLog("Generating filing location for folder " & objiManFolderMatched.Name & " in workspace " & objiManFolderMatched.Workspace.Name)
                Filingpath = objiManFolderMatched.Name
                ' Walks up through the root-level folder and adds two leading backslashes,
                ' matching the path part of GetFolderTag. Example: Email under Docs under Matter
                ' gives \\Matter\Docs\Email.
                Do Until objiManFolderMatched.IsRootLevelFolder
                    objiManFolderMatched = objiManFolderMatched.Parent
                    Filingpath = objiManFolderMatched.Name + "\" + Filingpath
                Loop
                Filingpath = "\\" + Filingpath
                WriteLog("Filing location set to " & Filingpath)
            End If

        Catch ex As Exception
            Filingpath = ""
            WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
        objiManStrings = Nothing
        objiManFoldersMatched = Nothing
        objiManFolderMatched = Nothing
        objiManDB = Nothing
        objiManDBItem = Nothing

        objSearchParams = Nothing
        GetFilingLocation = Filingpath
    End Function

    ''' <summary>
    ''' Looks for the HKCU NoFileText value, default [nofile], in the subject, ignoring case. When
    ''' it is found, every occurrence is removed from the subject before the method returns True.
    ''' Example: Re: [NOFILE] update becomes Re:  update, with both surrounding spaces kept.
    ''' </summary>
    Private Function CheckNoFileString(ByRef myMail As Outlook.MailItem) As Boolean
        Dim strSubject As String = ""
        Dim keytext As String = ""
        Dim bFound As Boolean = False

        Dim objRegKey As RegistryKey
        objRegKey = Registry.CurrentUser.OpenSubKey(appreg, False)
        If Not (objRegKey Is Nothing) Then
            keytext = objRegKey.GetValue("NoFileText", "[nofile]")
        Else
            keytext = "[nofile]"
        End If
        strSubject = myMail.Subject
        ' InStr returns 0 when the text is absent and its position otherwise; the If converts that
        ' number to a Boolean.
        If InStr(strSubject, keytext, CompareMethod.Text) Then
            WriteLog(keytext & " : NoFileText string found in subject")
            myMail.Subject = Replace(strSubject, keytext, "", 1, -1, CompareMethod.Text)
            bFound = True
        Else
            bFound = False
        End If
        Return bFound
    End Function

End Class
