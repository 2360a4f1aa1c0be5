' Adds a group to the Outlook new-mail compose tab whose buttons and menus send the open message
' toward a document-management filing location, and holds the shared helpers that prepare a mail
' item for filing. On load, per-user registry values decide which controls show and what their
' captions are. The My Favourites and My Matters menus are built from tree views held by
' ThisAddIn, and are optionally refetched from the server first. Each of the four send handlers
' stores a folder tag or "sendonly" in ThisAddIn.strFolderTag before calling Send, and clears it
' if Send throws. The Shared helpers edit recipients, the subject tag and named MAPI properties,
' and search a workspace for its e-mail folder; Option Compare Text makes the = and <> string
' comparisons here case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Win32
Imports System.Windows.Forms

''' <summary>
''' Ribbon component for the mail compose window: designer code creates the controls, the Load
''' handler configures them from the registry, and the click handlers send the current inspector's
''' mail item. Its Shared members use no ribbon instance state, so they can be called without an
''' instance.
''' </summary>
Public Class EnhancedEMMRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chains to the parameterless constructor first, so the factory-built controls exist
        ' before the ribbon is registered with the designer container; a Nothing container simply
        ' skips registration.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base class needs the ribbon factory before InitializeComponent runs, because every
        ' control there is created through Me.Factory.
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even when disposing the component list
        ' throws; the component list itself is only disposed when disposing is True.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim RibbonDialogLauncher1 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnhancedEMMRibbon))
        Me.TabEnhancedEMM = Me.Factory.CreateRibbonTab()
        Me.Group1 = Me.Factory.CreateRibbonGroup()
        Me.btnSendOnly = Me.Factory.CreateRibbonButton()
        Me.btnSendAsFiled = Me.Factory.CreateRibbonButton()
        Me.btnSendToFavourite = Me.Factory.CreateRibbonButton()
        Me.mnuMyFavourites = Me.Factory.CreateRibbonMenu()
        Me.mnuMyMatters = Me.Factory.CreateRibbonMenu()
        Me.mnuSuggested = Me.Factory.CreateRibbonMenu()
        Me.Separator1 = Me.Factory.CreateRibbonSeparator()
        Me.ToggleButton1 = Me.Factory.CreateRibbonToggleButton()
        Me.btnSelectPersonalFolder = Me.Factory.CreateRibbonButton()
        Me.btnRefresh = Me.Factory.CreateRibbonButton()
        Me.TabEnhancedEMM.SuspendLayout()
        Me.Group1.SuspendLayout()
        '
        'TabEnhancedEMM
        '
        Me.TabEnhancedEMM.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.TabEnhancedEMM.ControlId.OfficeId = "TabNewMailMessage"
        Me.TabEnhancedEMM.Groups.Add(Me.Group1)
        Me.TabEnhancedEMM.Label = "TabNewMailMessage"
        Me.TabEnhancedEMM.Name = "TabEnhancedEMM"
        '
        'Group1
        '
        RibbonDialogLauncher1.ScreenTip = "Options"
        Me.Group1.DialogLauncher = RibbonDialogLauncher1
        Me.Group1.Items.Add(Me.btnSendOnly)
        Me.Group1.Items.Add(Me.btnSendAsFiled)
        Me.Group1.Items.Add(Me.btnSendToFavourite)
        Me.Group1.Items.Add(Me.mnuMyFavourites)
        Me.Group1.Items.Add(Me.mnuMyMatters)
        Me.Group1.Items.Add(Me.mnuSuggested)
        Me.Group1.Items.Add(Me.Separator1)
        Me.Group1.Items.Add(Me.ToggleButton1)
        Me.Group1.Items.Add(Me.btnSelectPersonalFolder)
        Me.Group1.Items.Add(Me.btnRefresh)
        Me.Group1.Label = "Enhanced EMM"
        Me.Group1.Name = "Group1"
        Me.Group1.Position = Me.Factory.RibbonPosition.BeforeOfficeId("GroupClipboard")
        '
        'btnSendOnly
        '
        Me.btnSendOnly.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnSendOnly.Image = CType(resources.GetObject("btnSendOnly.Image"), System.Drawing.Image)
        Me.btnSendOnly.Label = "Send Only"
        Me.btnSendOnly.Name = "btnSendOnly"
        Me.btnSendOnly.ShowImage = True
        '
        'btnSendAsFiled
        '
        Me.btnSendAsFiled.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnSendAsFiled.Image = CType(resources.GetObject("btnSendAsFiled.Image"), System.Drawing.Image)
        Me.btnSendAsFiled.Label = "Send and Mark as Filed"
        Me.btnSendAsFiled.Name = "btnSendAsFiled"
        Me.btnSendAsFiled.ShowImage = True
        '
        'btnSendToFavourite
        '
        Me.btnSendToFavourite.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnSendToFavourite.Image = CType(resources.GetObject("btnSendToFavourite.Image"), System.Drawing.Image)
        Me.btnSendToFavourite.Label = "Send to Favourite"
        Me.btnSendToFavourite.Name = "btnSendToFavourite"
        Me.btnSendToFavourite.ShowImage = True
        '
        'mnuMyFavourites
        '
        Me.mnuMyFavourites.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuMyFavourites.Dynamic = True
        Me.mnuMyFavourites.Image = CType(resources.GetObject("mnuMyFavourites.Image"), System.Drawing.Image)
        Me.mnuMyFavourites.Label = "Send to My Favourites"
        Me.mnuMyFavourites.Name = "mnuMyFavourites"
        Me.mnuMyFavourites.ShowImage = True
        '
        'mnuMyMatters
        '
        Me.mnuMyMatters.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuMyMatters.Dynamic = True
        Me.mnuMyMatters.Image = CType(resources.GetObject("mnuMyMatters.Image"), System.Drawing.Image)
        Me.mnuMyMatters.Label = "Send to My Matters Workspace"
        Me.mnuMyMatters.Name = "mnuMyMatters"
        Me.mnuMyMatters.ShowImage = True
        '
        'mnuSuggested
        '
        Me.mnuSuggested.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuSuggested.Dynamic = True
        Me.mnuSuggested.Image = My.Resources.folder_person
        Me.mnuSuggested.Label = "Previous Locations"
        Me.mnuSuggested.Name = "mnuSuggested"
        Me.mnuSuggested.ShowImage = True
        Me.mnuSuggested.Visible = False
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'ToggleButton1
        '
        Me.ToggleButton1.Label = "Show Filing Pane"
        Me.ToggleButton1.Name = "ToggleButton1"
        '
        'btnSelectPersonalFolder
        '
        Me.btnSelectPersonalFolder.Label = "Select Favourite Folder"
        Me.btnSelectPersonalFolder.Name = "btnSelectPersonalFolder"
        '
        'btnRefresh
        '
        Me.btnRefresh.Image = My.Resources.refresh
        Me.btnRefresh.Label = "Refresh"
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.ShowImage = True
        '
        'EnhancedEMMRibbon
        '
        Me.Name = "EnhancedEMMRibbon"
        Me.RibbonType = "Microsoft.Outlook.Mail.Compose"
        Me.Tabs.Add(Me.TabEnhancedEMM)
        Me.TabEnhancedEMM.ResumeLayout(False)
        Me.TabEnhancedEMM.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()

    End Sub

    ''' <summary>
    ''' The WithEvents fields below are assigned in InitializeComponent and are what the Handles
    ''' clauses on the click handlers bind to, so renaming one means renaming the matching Handles
    ''' clause too.
    ''' </summary>
    Friend WithEvents TabEnhancedEMM As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnSendOnly As Microsoft.Office.Tools.Ribbon.RibbonButton
    ''' <summary>
    ''' The Tag of this button carries the folder tag that its click handler passes on; it is filled
    ''' from the FavouriteFolderTag registry value at load or by the folder browse dialog, and an
    ''' empty Tag makes a click send nothing.
    ''' </summary>
    Friend WithEvents btnSendToFavourite As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuMyMatters As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents ToggleButton1 As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Starts hidden, and the Load handler never makes it visible.
    ''' </summary>
    Friend WithEvents mnuSuggested As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnRefresh As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnSelectPersonalFolder As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuMyFavourites As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnSendAsFiled As Microsoft.Office.Tools.Ribbon.RibbonButton

    Private Function CreateRibbonDropDownItem() As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem
        Return Me.Factory.CreateRibbonDropDownItem
    End Function
    ''' <summary>
    ''' Submenus are returned without any click wiring; only buttons need a handler.
    ''' </summary>
    Private Function CreateRibbonMenu() As Microsoft.Office.Tools.Ribbon.RibbonMenu
        Return Me.Factory.CreateRibbonMenu()
    End Function
    ''' <summary>
    ''' Each button made here routes its Click to Button_Click, which is how every dynamically built
    ''' menu entry sends mail using its Tag; a button created straight from the factory would do
    ''' nothing when clicked.
    ''' </summary>
    Private Function CreateRibbonButton() As Microsoft.Office.Tools.Ribbon.RibbonButton
        Dim myrb As Microsoft.Office.Tools.Ribbon.RibbonButton
        myrb = Me.Factory.CreateRibbonButton
        AddHandler myrb.Click, AddressOf Button_Click
        Return myrb
    End Function
    ''' <summary>
    ''' Runs as the ribbon of each compose window loads. The order matters: registry settings set
    ''' visibility and captions first, then the cached tree views are turned into menus, and only
    ''' when the server is connected and AutoRefresh is on are the trees refetched, the menus
    ''' rebuilt and the trees saved back to their files.
    ''' </summary>
    Private Sub EnhancedEMMRibbon_Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load
        Dim objInspector As Outlook.Inspector
        Dim objInspectorWrapper As InspectorWrapper
        Dim strValue As String
        Dim CustomTaskPane As CustomTaskPane
        Dim appreg As RegistryKey
        Dim strDisableExtension As String
        Dim intValue As Integer

        ' The ribbon's Context is the inspector of the window being composed; the add-in's wrapper
        ' for that inspector supplies the task pane whose visibility is restored below.
        objInspector = Me.Context
        objInspectorWrapper = Globals.ThisAddIn.InspectorWrappers.Item(objInspector)
        CustomTaskPane = objInspectorWrapper.CustomTaskPane

        ' Opened read-only. When the key is missing the whole settings block is skipped, so the
        ' controls keep their designer captions and visibility while the menus are still built
        ' further down.
        appreg = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, False)
        If Not appreg Is Nothing Then
            strDisableExtension = CType(appreg.GetValue("DisableEnhancedEMM", "N"), String)
            ' A "Y" in any case hides the whole group and leaves before any menu is built or
            ' refreshed; any other value, including the "N" default, enables the add-in.
            If String.Equals(strDisableExtension, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                ThisAddIn.WriteLog("EnhancedEMM disabled by registry setting")
                Group1.Visible = False
                appreg.Close()
                Exit Sub
            Else
                ThisAddIn.WriteLog("EnhancedEMM enabled")
                Group1.Visible = True
                ' FilingPaneData defaults to 1. A value of 0 disables the pane toggle; 1 or 2
                ' enable it only when at least one of My Matters or My Favourites is shown; any
                ' other value leaves Enabled as it was. For example, 2 with ShowMyMatters False
                ' and ShowMyFavourites True enables the toggle.
                ThisAddIn.FilingPaneData = CType(appreg.GetValue("FilingPaneData", 1), Integer)
                Select Case ThisAddIn.FilingPaneData
                    Case 0
                        ToggleButton1.Enabled = False
                    Case 1, 2
                        If ThisAddIn.ShowMyMatters Or ThisAddIn.ShowMyFavourites Then
                            ToggleButton1.Enabled = True
                        Else
                            ToggleButton1.Enabled = False
                        End If
                End Select

                If ToggleButton1.Enabled Then
                    ' The last pane state is restored only when the toggle is usable:
                    ' FilingPaneState 1, the value ToggleButton1_Click writes when the pane is
                    ' shown, opens the pane, and anything else, including the default 0, keeps it
                    ' closed.
                    ThisAddIn.FilingPaneState = CType(appreg.GetValue("FilingPaneState", 0), Integer)

                    If ThisAddIn.FilingPaneState = 1 Then
                        CustomTaskPane.Visible = True
                    Else
                        CustomTaskPane.Visible = False
                    End If
                Else
                    CustomTaskPane.Visible = False
                End If

                ' ShowSendOnly defaults to "Y", so the button shows unless turned off, and
                ' SendOnlyText can replace its caption. The ThisAddIn flag keeps the choice for
                ' other code to read.
                strValue = CType(appreg.GetValue("ShowSendOnly", "Y"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    ThisAddIn.ShowSendOnly = True
                    ThisAddIn.WriteLog("Send Only button enabled")
                    strValue = CType(appreg.GetValue("SendOnlyText", "Send Only"), String)
                    Me.btnSendOnly.Label = strValue
                    Me.btnSendOnly.Visible = True
                Else
                    ThisAddIn.ShowSendOnly = False
                    ThisAddIn.WriteLog("Send Only button disabled")
                    Me.btnSendOnly.Visible = False
                End If

                ' Unlike Send Only, this button defaults to hidden: ShowSendAsFiled must be "Y"
                ' for it to appear.
                strValue = CType(appreg.GetValue("ShowSendAsFiled", "N"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    ThisAddIn.ShowSendAsFiled = True
                    ThisAddIn.WriteLog("Send As Filed button enabled")
                    strValue = CType(appreg.GetValue("SendAsFiledText", "Send and Mark as Filed"), String)
                    Me.btnSendAsFiled.Label = strValue
                    Me.btnSendAsFiled.Visible = True
                Else
                    ThisAddIn.ShowSendAsFiled = False
                    ThisAddIn.WriteLog("Send As Filed button disabled")
                    Me.btnSendAsFiled.Visible = False
                End If

                ' ShowSendFavourite defaults to "Y". The button becomes usable only when a
                ' FavouriteFolderTag is stored; without one it stays visible but disabled, with a
                ' hint to pick a folder.
                strValue = CType(appreg.GetValue("ShowSendFavourite", "Y"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    ThisAddIn.ShowSendFavourite = True
                    ThisAddIn.WriteLog("Send Favourite button enabled")
                    strValue = CType(appreg.GetValue("FavouriteFolderTag", ""), String)
                    If strValue <> "" Then
                        btnSendToFavourite.Tag = strValue
                        ' The caption joins SendFavouriteText and FavouriteFolderName with a
                        ' space, so "Send to" and "Matter 42" give "Send to Matter 42". With no
                        ' stored name the fixed "Send to Favourite" is used and SendFavouriteText
                        ' is ignored.
                        strValue = CType(appreg.GetValue("SendFavouriteText", "Send to"), String)
                        Dim strFolderName As String
                        strFolderName = CType(appreg.GetValue("FavouriteFolderName", ""), String)
                        If strFolderName <> "" Then
                            btnSendToFavourite.Label = strValue & " " & strFolderName
                        Else
                            btnSendToFavourite.Label = "Send to Favourite"
                        End If
                        strFolderName = CType(appreg.GetValue("FavouriteFolderTip", ""), String)
                        If strFolderName <> "" Then
                            btnSendToFavourite.ScreenTip = strFolderName
                        Else
                            btnSendToFavourite.ScreenTip = ""
                        End If
                        btnSendToFavourite.Enabled = True
                    Else
                        btnSendToFavourite.ScreenTip = "Please select a favourite folder to enable this button"
                        btnSendToFavourite.Enabled = False
                    End If
                Else
                    ThisAddIn.ShowSendFavourite = False
                    ThisAddIn.WriteLog("Send Favourite button disabled")
                    btnSendToFavourite.Visible = False
                End If

                ' ShowMyFavourites and ShowMyMatters are read from ThisAddIn, not from this key;
                ' only the menu captions come from the registry here. The default My Matters
                ' caption differs from the designer's "Send to My Matters Workspace".
                If ThisAddIn.ShowMyFavourites Then
                    strValue = CType(appreg.GetValue("SendMyFavouritesText", "Send to My Favourites"), String)
                    mnuMyFavourites.Label = strValue
                    mnuMyFavourites.Visible = True
                Else
                    mnuMyFavourites.Visible = False
                End If

                If ThisAddIn.ShowMyMatters Then
                    strValue = CType(appreg.GetValue("SendMyMattersText", "Send to My Matters"), String)
                    mnuMyMatters.Label = strValue
                    mnuMyMatters.Visible = True
                Else
                    mnuMyMatters.Visible = False
                End If
            End If
            appreg.Close()
        End If
        ' These checks sit outside the registry block, so the menus are built from ThisAddIn's
        ' cached tree views even when the key was missing.
        If ThisAddIn.ShowMyFavourites Then
            UpdateMyFavouritesMenuTreeView()
        End If

        If ThisAddIn.ShowMyMatters Then
            UpdateMyMattersMenuTreeView()
        End If

        ' Refresh needs a server connection, so the button is disabled when there is none and auto
        ' refresh is not attempted. The key is reopened because the first handle was closed above.
        If Not ThisAddIn.bWorksiteConnected Then
            btnRefresh.Enabled = False
        Else
            'set the auto refresh
            appreg = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, False)
            If Not appreg Is Nothing Then
                Dim strAutoRefresh As String

                ' AutoRefresh defaults to "N". When it is on, server data is fetched first, and
                ' then each menu is rebuilt from its updated tree before that tree is saved to its
                ' file, so the menus match what was saved.
                strAutoRefresh = CType(appreg.GetValue("AutoRefresh", "N"), String)
                If String.Equals(strAutoRefresh, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    ThisAddIn.WriteLog("Auto refresh enabled")
                    If ThisAddIn.ShowMyMatters Then
                        ThisAddIn.UpdateMyMatters()
                    End If
                    If ThisAddIn.ShowMyFavourites Then
                        ThisAddIn.UpdateMyFavourites()
                    End If
                    ' The connection flag is checked again after the updates, so Refresh is
                    ' disabled if the flag is False by then.
                    If Not ThisAddIn.bWorksiteConnected Then
                        btnRefresh.Enabled = False
                    End If
                    If ThisAddIn.ShowMyFavourites Then
                        UpdateMyFavouritesMenuTreeView()
                        ThisAddIn.SaveTreeView(ThisAddIn.trvFavourites, ThisAddIn.TreeNodesFavouritesFile)
                    End If
                    If ThisAddIn.ShowMyMatters Then
                        UpdateMyMattersMenuTreeView()
                        ThisAddIn.SaveTreeView(ThisAddIn.trvMatters, ThisAddIn.TreeNodesMattersFile)
                    End If
                Else
                    ThisAddIn.WriteLog("Auto refresh disabled")
                End If
                appreg.Close()
            End If
        End If
        appreg = Nothing
    End Sub
    ''' <summary>
    ''' Builds a flat menu from the top-level favourite nodes only. ImageIndex 0 becomes a workspace
    ''' button with the node's tooltip, 3 or 4 a folder button without one, and any other index is
    ''' skipped; child nodes are never read. Each button copies the node's Tag, which Button_Click
    ''' sends with, and is enabled only when the node is checked.
    ''' </summary>
    Private Sub UpdateMyFavouritesMenuTreeView()
        Dim objRibbonButton As RibbonButton
        Dim objRibbonParentMenu As RibbonMenu
        Dim objRibbonMenu As RibbonMenu
        Dim objnode As TreeNode

        ThisAddIn.WriteLog("Building Send to My Favourites button")
        Me.mnuMyFavourites.Items.Add(Me.CreateRibbonMenu)
        ' Clearing before the loop makes each call replace the previous entries instead of
        ' appending to them, so Load and Refresh can both rebuild the menu.
        Me.mnuMyFavourites.Items.Clear()

        ' With no tree the menu is simply left empty.
        If Not ThisAddIn.trvFavourites Is Nothing Then
            For Each objnode In ThisAddIn.trvFavourites.Nodes
                Select Case objnode.ImageIndex
                    Case 0
                        objRibbonButton = CreateRibbonButton()
                        objRibbonButton.Label = objnode.Text
                        objRibbonButton.Image = My.Resources.workspace
                        objRibbonButton.Tag = objnode.Tag
                        objRibbonButton.ScreenTip = objnode.ToolTipText
                        objRibbonButton.Enabled = objnode.Checked
                        Me.mnuMyFavourites.Items.Add(objRibbonButton)
                    Case 3, 4
                        objRibbonButton = CreateRibbonButton()
                        objRibbonButton.Label = objnode.Text
                        objRibbonButton.Image = My.Resources.folder
                        objRibbonButton.Tag = objnode.Tag
                        objRibbonButton.ScreenTip = ""
                        objRibbonButton.Enabled = objnode.Checked
                        Me.mnuMyFavourites.Items.Add(objRibbonButton)
                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds the My Matters menu as a nested structure. Top-level ImageIndex 0 nodes become
    ''' workspace buttons and index 1 nodes become category submenus filled by RecurseNodes.
    ''' Top-level nodes with any other index, including the folder indices 3 and 4, are skipped.
    ''' </summary>
    Private Sub UpdateMyMattersMenuTreeView()
        Dim objRibbonButton As RibbonButton
        Dim objRibbonParentMenu As RibbonMenu
        Dim objRibbonMenu As RibbonMenu
        Dim objnode As TreeNode

        ThisAddIn.WriteLog("Building Send to My Matters button")

        Me.mnuMyMatters.Items.Add(Me.CreateRibbonMenu)
        Me.mnuMyMatters.Items.Clear()

        If Not ThisAddIn.trvMatters Is Nothing Then
            For Each objnode In ThisAddIn.trvMatters.Nodes

                Select Case objnode.ImageIndex
                    Case 0 'workspace
                        objRibbonButton = CreateRibbonButton()
                        objRibbonButton.Label = objnode.Text
                        objRibbonButton.Image = My.Resources.workspace
                        objRibbonButton.Tag = objnode.Tag
                        objRibbonButton.ScreenTip = objnode.ToolTipText
                        objRibbonButton.Enabled = objnode.Checked
                        Me.mnuMyMatters.Items.Add(objRibbonButton)

                    Case 1 'category
                        Me.mnuMyMatters.Items.Add(Me.CreateRibbonMenu)
                        ' The new submenu is fetched back as the last item of the menu it was just
                        ' added to; Dynamic lets its items be changed after the ribbon has loaded.
                        objRibbonMenu = Me.mnuMyMatters.Items.Last
                        objRibbonMenu.Dynamic = True
                        objRibbonMenu.Label = objnode.Text
                        objRibbonMenu.Image = My.Resources.category
                        ' Empty categories still appear as submenus; recursion only starts when
                        ' the node has children.
                        If objnode.Nodes.Count > 0 Then
                            RecurseNodes(objnode, objRibbonMenu)
                        End If
                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Mirrors one tree level into MyMenu and descends depth-first. Only ImageIndex 0 nodes become
    ''' clickable workspace buttons; 1, 3 and 4 become category, folder and e-mail folder submenus,
    ''' and other indices are skipped. For example, a category holding a workspace and a folder that
    ''' holds another workspace yields Category &gt; [workspace button, Folder &gt; workspace
    ''' button].
    ''' </summary>
    Private Sub RecurseNodes(ByVal objnode As TreeNode, ByRef MyMenu As RibbonMenu)
        Dim mymenu2 As RibbonMenu
        Dim strFolderTag As String
        Dim objChildnode As TreeNode
        Dim objRibbonButton As RibbonButton

        For Each objChildnode In objnode.Nodes
            Select Case objChildnode.ImageIndex
                Case 0
                    objRibbonButton = CreateRibbonButton()
                    objRibbonButton.Label = objChildnode.Text
                    objRibbonButton.Image = My.Resources.workspace
                    objRibbonButton.Tag = objChildnode.Tag
                    objRibbonButton.ScreenTip = objChildnode.ToolTipText
                    objRibbonButton.Enabled = objChildnode.Checked
                    MyMenu.Items.Add(objRibbonButton)
                Case 1
                    MyMenu.Items.Add(Me.CreateRibbonMenu)
                    mymenu2 = MyMenu.Items.Last
                    mymenu2.Dynamic = True
                    mymenu2.Label = objChildnode.Text
                    mymenu2.Image = My.Resources.category
                    If objChildnode.Nodes.Count > 0 Then
                        RecurseNodes(objChildnode, mymenu2)
                    End If
                Case 3
                    MyMenu.Items.Add(Me.CreateRibbonMenu)
                    mymenu2 = MyMenu.Items.Last
                    mymenu2.Dynamic = True
                    mymenu2.Label = objChildnode.Text
                    mymenu2.Image = My.Resources.folder
                    If objChildnode.Nodes.Count > 0 Then
                        RecurseNodes(objChildnode, mymenu2)
                    End If
                Case 4
                    MyMenu.Items.Add(Me.CreateRibbonMenu)
                    mymenu2 = MyMenu.Items.Last
                    mymenu2.Dynamic = True
                    mymenu2.Label = objChildnode.Text
                    mymenu2.Image = My.Resources.emailfolder
                    If objChildnode.Nodes.Count > 0 Then
                        RecurseNodes(objChildnode, mymenu2)
                    End If
            End Select
        Next
    End Sub

    Private Sub UpdateMyMattersMenuWS()
        Dim MyMatterMenu As RibbonMenu
        Dim objRibbonButton As RibbonButton
        Dim objiManageFolder As IManage.IManFolder
        Dim objiManageFolders As IManage.IManFolders
        Dim objiManageSubFolder As IManage.IManSubscriptionFolder
        Dim objShortcut As IManage.IManFolderShortcut
        Dim objFolderSort As FolderSortClass
        Dim objiManagefolder2 As IManage.IManFolder
        Dim objiManageWorkarea As IManage.IManWorkArea
        Dim myiManageWorkspace As IManage.IManWorkspace


        '=========================================================================
        '============= NOT IN USE ===============================================
        '===========================================================================

        Me.mnuMyMatters.Items.Add(Me.CreateRibbonMenu)
        Me.mnuMyMatters.Items.Clear()

        If ThisAddIn.iSession.Connected Then
            objiManageWorkarea = ThisAddIn.iSession.Databases.ItemByIndex(1).Session.WorkArea
            objiManageSubFolder = objiManageWorkarea.SubscriptionFolder
            objFolderSort = New FolderSortClass
            objiManageFolders = objiManageSubFolder.SubFolders
            objiManageFolders.Sort(objFolderSort)

            For Each objiManageFolder In objiManageFolders
                Select Case objiManageFolder.ObjectType.ObjectType
                    Case IManage.imObjectType.imFolderShortcut
                        objShortcut = objiManageFolder
                        objiManagefolder2 = objShortcut.Resolve()
                        If Not objiManagefolder2 Is Nothing Then
                            Select Case objiManagefolder2.ObjectType.ObjectType
                                Case IManage.imObjectType.imWorkspace '141
                                    myiManageWorkspace = objiManagefolder2
                                    objRibbonButton = CreateRibbonButton()
                                    objRibbonButton.Label = objShortcut.Name
                                    objRibbonButton.Image = My.Resources.workspace
                                    objRibbonButton.ScreenTip = "this is a tip"
                                    objRibbonButton.SuperTip = "This is a super tip" & vbCrLf & "line two"
                                    mnuMyMatters.Items.Add(objRibbonButton)

                            End Select
                        End If
                    Case IManage.imObjectType.imWorkspace '141
                        myiManageWorkspace = objiManageFolder
                        objRibbonButton = CreateRibbonButton()
                        objRibbonButton.Label = myiManageWorkspace.Name
                        objRibbonButton.Image = My.Resources.workspace
                        mnuMyMatters.Items.Add(objRibbonButton)
                    Case IManage.imObjectType.imNewsFeed '120
                        mnuMyMatters.Items.Add(Me.CreateRibbonMenu)
                        MyMatterMenu = mnuMyMatters.Items.Last
                        MyMatterMenu.Dynamic = True
                        MyMatterMenu.Label = objiManageFolder.Name
                        MyMatterMenu.Image = My.Resources.category

                        AddCategoryMenu(objiManageFolder, MyMatterMenu)

                    Case Else
                        myiManageWorkspace = Nothing
                End Select
            Next
        End If
    End Sub
    Private Sub AddCategoryMenu(ByVal iFolder As IManage.IManSubscriptionFolder, ByVal MyMatterMenu As RibbonMenu)
        Dim objiManageFolder As IManage.IManFolder
        Dim objShortcut As IManage.IManFolderShortcut
        Dim objiManagefolder2 As IManage.IManFolder
        Dim myiManageWorkspace As IManage.IManWorkspace
        Dim MySubMenu As RibbonMenu
        Dim objRibbonButton As RibbonButton

        For Each objiManageFolder In iFolder.SubFolders
            Select Case objiManageFolder.ObjectType.ObjectType
                Case IManage.imObjectType.imNewsFeed ' 120
                    MyMatterMenu.Items.Add(Me.CreateRibbonMenu)
                    MySubMenu = MyMatterMenu.Items.Last
                    MySubMenu.Dynamic = True
                    MySubMenu.Label = objiManageFolder.Name
                    MySubMenu.Image = My.Resources.category
                    AddCategoryMenu(objiManageFolder, MySubMenu)

                Case IManage.imObjectType.imFolderShortcut
                    objShortcut = objiManageFolder
                    objiManagefolder2 = objShortcut.Resolve()
                    If Not objiManagefolder2 Is Nothing Then
                        Select Case objiManagefolder2.ObjectType.ObjectType
                            Case IManage.imObjectType.imWorkspace '141
                                myiManageWorkspace = objiManagefolder2
                                objRibbonButton = CreateRibbonButton()
                                objRibbonButton.Label = myiManageWorkspace.Name
                                objRibbonButton.Image = My.Resources.workspace
                                objRibbonButton.ScreenTip = "this is a tip"
                                objRibbonButton.SuperTip = "This is a super tip" & vbCrLf & "line two"
                                MyMatterMenu.Items.Add(objRibbonButton)

                        End Select
                    End If
                Case IManage.imObjectType.imWorkspace '141
                    myiManageWorkspace = objiManageFolder
                    objRibbonButton = CreateRibbonButton()
                    objRibbonButton.Label = myiManageWorkspace.Name
                    objRibbonButton.Image = My.Resources.workspace
                    MyMatterMenu.Items.Add(objRibbonButton)

            End Select
        Next
    End Sub
    Private Sub UpdateMyMattersMenuDemo()
        Dim MyMatterMenu As RibbonMenu
        Dim objRibbonButton As RibbonButton

        Me.mnuMyMatters.Items.Clear()

        Me.mnuMyMatters.Items.Add(Me.CreateRibbonMenu)
        MyMatterMenu = Me.mnuMyMatters.Items.Last
        MyMatterMenu.Dynamic = True
        MyMatterMenu.Label = "sub folder text"

        MyMatterMenu.Items.Add(Me.CreateRibbonMenu)
        MyMatterMenu = MyMatterMenu.Items.Last
        MyMatterMenu.Dynamic = True
        MyMatterMenu.Label = "sub folder text 2"


        objRibbonButton = CreateRibbonButton()
        objRibbonButton.Label = "10324.002 Merger with Microsoft"
        objRibbonButton.Image = My.Resources.workspace
        MyMatterMenu.Items.Add(objRibbonButton)

        Me.mnuMyMatters.Items.Add(Me.CreateRibbonMenu)

        MyMatterMenu = Me.mnuMyMatters.Items.Last
        MyMatterMenu.Dynamic = True
        MyMatterMenu.Label = "menu 2"

        objRibbonButton = CreateRibbonButton()
        objRibbonButton.Label = "123 command"
        objRibbonButton.Image = My.Resources.workspace
        MyMatterMenu.Items.Add(objRibbonButton)

    End Sub
    Private Sub UpdatePreviousLocationsDemo()
        Dim objRibbonButton As RibbonButton

        Me.mnuSuggested.Items.Clear()

        objRibbonButton = CreateRibbonButton()
        objRibbonButton.Label = "10324.002 Merger with Microsoft\Correspondence\E-Mails"
        objRibbonButton.Image = My.Resources.folder
        mnuSuggested.Items.Add(objRibbonButton)

        objRibbonButton = CreateRibbonButton()
        objRibbonButton.Label = "14325.001 Pensions ABC Limited\E-Mails"
        objRibbonButton.Image = My.Resources.folder
        mnuSuggested.Items.Add(objRibbonButton)

    End Sub
    ''' <summary>
    ''' Shared click target for every button built by CreateRibbonButton. It takes the mail item
    ''' from the active inspector, shows the trial notice first when the trial flag is set, and
    ''' sends only when the clicked button carries a Tag. The tag goes into ThisAddIn.strFolderTag
    ''' before Send is called, so it is in place for anything that runs during the send.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim myApplication As Outlook.Application
        Dim myInspector As Outlook.Inspector
        Dim myMailItem As Outlook.MailItem
        Dim bolTrial As Boolean
        Dim AboutBox1 As AboutBox1

        myApplication = Globals.ThisAddIn.Application
        myInspector = myApplication.ActiveInspector
        myMailItem = myInspector.CurrentItem

        Dim btn As Microsoft.Office.Tools.Ribbon.RibbonButton = sender

        ' The trial notice is modal but does not stop the send; closing it carries on below.
        bolTrial = ThisAddIn.bolTrial
        If bolTrial Then
            AboutBox1 = New AboutBox1
            AboutBox1.TextBoxDescription.Text = "This is a trial version of UC Logic Enhanced EMM. For more information or product purchasing, please contact sales@tornefen.com or visit http://www.tornefen.com"
            AboutBox1.ShowDialog()
            AboutBox1 = Nothing
        End If

        ThisAddIn.WriteLog("Send to My Matter clicked, folder tag : " & sender.tag)

        ' sender is late-bound, and a Tag of Nothing is treated as an empty string in this
        ' comparison, so buttons without a Tag do nothing.
        If sender.tag <> "" Then
            Try
                ThisAddIn.WriteLog("Button_Click : Setting strFolderTag (value:" & sender.tag & ") for mail : " & myMailItem.Subject)
                ThisAddIn.strFolderTag = sender.tag
                ThisAddIn.WriteLog("Sending email (My Matter) : " & myMailItem.Subject)
                myMailItem.Send()                                     'send mail
            Catch ex As Exception
                ' The tag is cleared after a failed send so it is not left set for a later send,
                ' and the user is told.
                ThisAddIn.strFolderTag = ""
                ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Marks a mail item for filing from a "~"-separated string of filing address, subject tag and
    ''' folder path, such as "address~[FIRM-123.4]~Workspace\E-mails"; fewer than three fields
    ''' throws on the array index, and nothing here catches it. The steps run in a fixed order: old
    ''' filing recipients are removed, the new address is added to CC or BCC and resolved, the old
    ''' subject tag is stripped and the new one appended, and AddMAPIFields writes the properties
    ''' and saves.
    ''' </summary>
    Public Shared Sub AddFilingDetails(ByRef myMailItem As Outlook.MailItem, ByVal folderdetails As String)
        Dim FolderDetailsArray() As String
        Dim EmailAddress As String
        Dim FolderPath As String
        Dim SubjectTag As String
        Dim iEmailAddressType As Integer
        Dim iSubjectTag As Integer
        Dim FileRegInfo As RegistryKey

        FolderDetailsArray = folderdetails.Split("~")
        EmailAddress = FolderDetailsArray(0)
        SubjectTag = FolderDetailsArray(1)
        FolderPath = FolderDetailsArray(2)

        'delete any existing filing addresses

        RemoveExistingEmailFilingAddresses(myMailItem)

        'get EmailAddressTypeForNewMessage 0 = CC 1= BCC
        Try
            ' Reads the CC-or-BCC choice from the document-management client's Advanced Options
            ' key; a missing key, a read error, or any value other than 1 all fall back to CC.
            FileRegInfo = Registry.CurrentUser.OpenSubKey("Software\Interwoven\WorkSite\8.0\Common\Advanced Options", False)
            If Not FileRegInfo Is Nothing Then
                iEmailAddressType = CType(FileRegInfo.GetValue("EmailAddressTypeForNewMessage", 0), Integer)
            Else
                iEmailAddressType = 0
            End If
        Catch ex As Exception
            iEmailAddressType = 0
        End Try

        If iEmailAddressType = 1 Then
            ' bcc
            ThisAddIn.WriteLog("Adding BCC address : " & EmailAddress)
            ' The address is appended after a ";" so any recipients already in the field stay.
            myMailItem.BCC = myMailItem.BCC & ";" & EmailAddress
        Else
            'cc
            ThisAddIn.WriteLog("Adding CC address : " & EmailAddress)
            myMailItem.CC = myMailItem.CC & ";" & EmailAddress
        End If


        ' Resolving turns the typed address into a Recipient before the item is edited further and
        ' saved.
        myMailItem.Recipients.ResolveAll()

        Try
            FileRegInfo = Registry.CurrentUser.OpenSubKey("Software\Interwoven\WorkSite\8.0\EMM\Config", False)
            If Not FileRegInfo Is Nothing Then
                ' IncludeSubjectLabel defaults to 1. The existing tag is removed whatever the
                ' setting, so a value of 0 strips an old tag without adding a new one.
                iSubjectTag = CType(FileRegInfo.GetValue("IncludeSubjectLabel", 1), Integer)
            Else
                iSubjectTag = 1
            End If
        Catch ex As Exception
            iSubjectTag = 1
        End Try

        'delete any existing subject tag 
        RemoveExistingSubjectTag(myMailItem)

        If iSubjectTag = 1 Then
            ThisAddIn.WriteLog("Adding new subject tag : " & SubjectTag)
            'updates to subject here
            If Not myMailItem.Subject = "" Then
                myMailItem.Subject = myMailItem.Subject & " " & SubjectTag
            End If
        End If

        ' AddMAPIFields saves the item, which also keeps the recipient and subject changes made
        ' above.
        AddMAPIFields(myMailItem, FolderPath, SubjectTag)

        FileRegInfo = Nothing
    End Sub
    ''' <summary>
    ''' Reads the named "File" string property and rewrites it when it is missing, equals "0", or
    ''' cannot be read. In each of those cases AddMAPIFields runs with an empty path and tag, which
    ''' empties the filing location and x-wsguid, sets File to 0 and saves; any other stored value
    ''' is left alone. The outer Try only logs failures from the log call or the PropertyAccessor
    ''' fetch.
    ''' </summary>
    Public Shared Sub FileToFix(ByVal myMailItem As Outlook.MailItem)
        Dim objPropertyAccessor As Outlook.PropertyAccessor

        Try
            ThisAddIn.WriteLog("Running FixFileTo for : " & myMailItem.Subject)

            objPropertyAccessor = myMailItem.PropertyAccessor
            Try
                Dim lProp As Object = objPropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/File/0x0000001F")
                If Not lProp Is Nothing Then
                    If lProp.ToString = "0" Then
                        AddMAPIFields(myMailItem, "", "")
                    End If
                Else
                    AddMAPIFields(myMailItem, "", "")
                End If
            Catch ex As Exception
                AddMAPIFields(myMailItem, "", "")
            End Try

        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
        objPropertyAccessor = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Writes the filing properties and saves the item. The workspace prefix comes from the subject
    ''' tag: a tag starting with "[" loses that bracket and everything from its last "." on, so
    ''' "[FIRM-123.4]" gives "FIRM-123". A tag without a leading "[" or without any "." gives an
    ''' empty prefix. Failures are logged and not rethrown, so callers cannot tell whether the
    ''' properties were written.
    ''' </summary>
    Public Shared Sub AddMAPIFields(ByRef myMailItem As Outlook.MailItem, ByVal strFolderPath As String, ByVal strSubjectTag As String)
        Dim objPropertyAccessor As Outlook.PropertyAccessor
        Dim myguid As Guid
        Dim wsguid As String
        Dim mywsguid As String = ""

        Try
            If strSubjectTag <> "" Then
                If strSubjectTag.IndexOf("[") = 0 Then
                    mywsguid = strSubjectTag.Substring(1)
                End If
                If mywsguid.LastIndexOf(".") > -1 Then
                    mywsguid = mywsguid.Substring(0, mywsguid.LastIndexOf("."))
                Else
                    mywsguid = ""
                End If
            Else
                mywsguid = ""
            End If

            ' A new GUID is made on every call, so x-wsguid differs each time even for the same
            ' workspace prefix.
            myguid = Guid.NewGuid()
            wsguid = myguid.ToString()

            objPropertyAccessor = myMailItem.PropertyAccessor
            ThisAddIn.WriteLog("Set filing location to " & strFolderPath)
            ' FilingLocation is written on both branches, as an empty string when no path is
            ' given.
            objPropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/FilingLocation/0x0000001F", strFolderPath)
            ' With a prefix, x-wsguid becomes the prefix, a "-" and the new GUID, such as
            ' "FIRM-123-" followed by the GUID; without one, x-wsguid is emptied and File is set
            ' to 0.
            If mywsguid <> "" Then
                ThisAddIn.WriteLog("set ws guid to " & mywsguid & "-" & wsguid.ToString())
                objPropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020386-0000-0000-C000-000000000046}/x-wsguid/0x0000001F", mywsguid & "-" & wsguid.ToString())
            Else
                ThisAddIn.WriteLog("Set ws guid to [nothing]")
                ThisAddIn.WriteLog("Set File To to 0")
                objPropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020386-0000-0000-C000-000000000046}/x-wsguid/0x0000001F", "")
                objPropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/File/0x0000001F", 0)
            End If

            myMailItem.Save()

        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
        objPropertyAccessor = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Finds the e-mail folder of the workspace with the given ID. The folder name comes from
    ''' EmailSaveFolder in the machine-wide config key, defaulting to "E-mails". If no single folder
    ''' matches it, AlternateEmailFolder from the user's add-in key is tried, and Nothing is
    ''' returned when both fail or no workspace is found. The ID lookup sits outside any Try, so its
    ''' exceptions reach the caller.
    ''' </summary>
    Public Shared Function FindEmailFolder(ByVal workspaceid As String) As IManage.IManFolder
        Dim appreg As RegistryKey
        Dim strEmailFolder As String
        Dim myiManageWorkspace As IManage.IManWorkspace
        Dim myiManageFolder As IManage.IManFolder = Nothing

        myiManageWorkspace = ThisAddIn.iDMS.GetObjectByID(workspaceid)
        Try
            appreg = Registry.LocalMachine.OpenSubKey("Software\Interwoven\WorkSite\8.0\EMM\Config", False)
            If Not appreg Is Nothing Then
                strEmailFolder = CType(appreg.GetValue("EmailSaveFolder", "E-mails"), String)
            Else
                strEmailFolder = "E-mails"
            End If
        Catch ex As Exception
            strEmailFolder = "E-mails"
        End Try

        Try
            ' An empty name or a missing workspace skips the search and leaves the result Nothing,
            ' so the fallback below runs.
            If (strEmailFolder <> "") And Not myiManageWorkspace Is Nothing Then
                myiManageFolder = LocateFolder(myiManageWorkspace, strEmailFolder)
            End If
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        ' The fallback runs only when the first search found no unique match; an empty
        ' AlternateEmailFolder, the default, skips it.
        If myiManageFolder Is Nothing Then
            'look for registry 

            Try
                appreg = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, False)
                If Not appreg Is Nothing Then
                    strEmailFolder = CType(appreg.GetValue("AlternateEmailFolder", ""), String)
                Else
                    strEmailFolder = ""
                End If
            Catch ex As Exception
                strEmailFolder = ""
            End Try

            Try
                If (strEmailFolder <> "") And Not myiManageWorkspace Is Nothing Then
                    myiManageFolder = LocateFolder(myiManageWorkspace, strEmailFolder)
                End If
            Catch ex As Exception
                Dim stTrace As String = ex.StackTrace
                Dim msg As String = ex.Message
                ThisAddIn.WriteLog(stTrace & ": " & msg)
            End Try
        End If
        Return myiManageFolder
    End Function

    ''' <summary>
    ''' Searches the whole workspace tree, depth-first, for folders whose names start with
    ''' strfoldername, ignoring case, and returns one only when exactly one matches. For example,
    ''' searching for "E-mails" in a workspace holding "E-mails" and "E-mails Archive" counts two
    ''' and returns Nothing. The count and the last match are shared with RecurseCheckSubfolders
    ''' through ByRef arguments.
    ''' </summary>
    Public Shared Function LocateFolder(ByVal iWS As IManage.IManWorkspace, ByVal strfoldername As String) As IManage.IManFolder
        Dim iFolder As IManage.IManFolder = Nothing
        Dim foldercount As Integer
        Dim subfolder As Object

        Try
            foldercount = 0

            ' subfolder is late-bound, so Name and subfolders are resolved at run time on whatever
            ' the collection returns.
            For Each subfolder In iWS.SubFolders
                If subfolder.Name.StartsWith(strfoldername, StringComparison.CurrentCultureIgnoreCase) Then
                    iFolder = subfolder
                    foldercount = foldercount + 1
                End If
                If subfolder.subfolders.count > 0 Then
                    RecurseCheckSubfolders(subfolder, strfoldername, foldercount, iFolder)
                End If
            Next


            ' Zero matches and several matches both give Nothing. If an exception leaves the loop
            ' early, this check is skipped and the last match recorded so far is returned.
            If Not foldercount = 1 Then
                iFolder = Nothing
            End If

        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
        Return iFolder
    End Function


    ''' <summary>
    ''' Recursive half of LocateFolder: each match overwrites emailfolder and increments foldercount
    ''' through ByRef, so the caller sees the total over the whole tree. An error inside one branch
    ''' is logged and ends only that call, and the caller's loop goes on with the next sibling.
    ''' </summary>
    Public Shared Sub RecurseCheckSubfolders(ByRef iFolder As IManage.IManFolder, ByRef strEmailFolder As String, ByRef foldercount As Integer, ByRef emailfolder As IManage.IManFolder)
        Dim subfolder As IManage.IManFolder

        Try

            For Each subfolder In iFolder.SubFolders
                If subfolder.Name.StartsWith(strEmailFolder, StringComparison.CurrentCultureIgnoreCase) Then
                    emailfolder = subfolder
                    foldercount = foldercount + 1
                End If
                If subfolder.SubFolders.Count > 0 Then
                    RecurseCheckSubfolders(subfolder, strEmailFolder, foldercount, emailfolder)
                End If
            Next

        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

    End Sub
    ''' <summary>
    ''' Sends without filing: "sendonly" is stored in ThisAddIn.strFolderTag before Send, then
    ''' ForceFileOnSend is set to 1. The first Try only guards the log line that reads the subject.
    ''' The tag is cleared if either the subject read or Send throws, and a Send error is shown to
    ''' the user. SendAndFileDialog runs even when Send failed.
    ''' </summary>
    Private Sub btnSendOnly_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSendOnly.Click
        Dim myApplication As Outlook.Application
        Dim myInspector As Outlook.Inspector
        Dim MyMailitem As Outlook.MailItem
        Dim appreg As RegistryKey

        myApplication = Globals.ThisAddIn.Application
        myInspector = myApplication.ActiveInspector
        MyMailitem = myInspector.CurrentItem

        If ThisAddIn.bolTrial Then
            Dim AboutBox1 As New AboutBox1
            AboutBox1.TextBoxDescription.Text = "This is a trial version of UC Logic Enhanced EMM. For more information or product purchasing, please contact sales@tornefen.com or visit http://www.tornefen.com"
            AboutBox1.ShowDialog()
            AboutBox1 = Nothing
        End If

        Try
            ThisAddIn.WriteLog("Send only clicked")
            ThisAddIn.WriteLog("btnSendOnly_Click : Setting strFolderTag (value:sendonly) for mail : " & MyMailitem.Subject)
            ThisAddIn.strFolderTag = "sendonly"
        Catch ex As Exception
            ThisAddIn.strFolderTag = ""
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
        Try
            ThisAddIn.WriteLog("Sending email (Send Only) : " & MyMailitem.Subject)
            MyMailitem.Send()
        Catch ex As Exception
            ThisAddIn.strFolderTag = ""
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
            MsgBox(msg)
        End Try

        Try
            SendAndFileDialog(1)
        Catch ex As Exception
            ThisAddIn.strFolderTag = ""
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        appreg = Nothing


    End Sub
    ''' <summary>
    ''' Writes intValue as ForceFileOnSend under the user's EMM config key, opened for writing. The
    ''' key is only opened, never created, so when it does not exist nothing is written and nothing
    ''' reports it.
    ''' </summary>
    Public Shared Sub SendAndFileDialog(ByVal intValue As Integer)
        Dim appreg As RegistryKey

        appreg = Registry.CurrentUser.OpenSubKey("Software\Interwoven\Worksite\8.0\EMM\Config", True)
        If Not appreg Is Nothing Then
            appreg.SetValue("ForceFileOnSend", intValue)
            ThisAddIn.WriteLog("ForceFileOnSend registry key to " & intValue.ToString)
            appreg.Close()
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Removes every recipient whose resolved address contains ThisAddIn.strEmailServer, and leaves
    ''' recipients alone when that value is empty. Each removal restarts the scan, so enumeration
    ''' never goes on over a collection that has just changed. For example, with recipients A,
    ''' filing1, B, filing2, the first pass removes filing1, the second removes filing2, and the
    ''' third finds none and stops. String.Contains is case-sensitive despite Option Compare Text.
    ''' </summary>
    Public Shared Sub RemoveExistingEmailFilingAddresses(ByRef MyMailItem As Outlook.MailItem)
        Dim MyRecipient As Outlook.Recipient
        Dim boolGetAnotherRecipient As Boolean = True

        Try

            ThisAddIn.WriteLog("Removing existing email filing addresses")
            If ThisAddIn.strEmailServer <> "" Then

                While (boolGetAnotherRecipient = True)
                    If (MyMailItem.Recipients.Count > 0) Then

                        For Each MyRecipient In MyMailItem.Recipients

                            ' The flag is cleared before each recipient is checked, so a pass that
                            ' reaches the end without a match leaves it False and ends the While
                            ' loop. Any exception ends all removal and is only logged.
                            boolGetAnotherRecipient = False
                            MyRecipient.Resolve()

                            If MyRecipient.Address.Contains(ThisAddIn.strEmailServer) Then
                                ThisAddIn.WriteLog("Removed address : " & MyRecipient.Address)
                                MyMailItem.Recipients.Remove(MyRecipient.Index)
                                boolGetAnotherRecipient = True
                                Exit For

                            End If
                        Next
                    Else
                        boolGetAnotherRecipient = False
                    End If
                End While

            End If

            ' ResolveAll runs even when no server string is set.
            MyMailItem.Recipients.ResolveAll()


        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Strips the first subject tag of the form "[FirmID-...]". FirmID comes from the machine-wide
    ''' EMM key and defaults to "IWOV". The tag start is found ignoring case, and the first "]"
    ''' after it ends the tag.
    ''' </summary>
    Public Shared Sub RemoveExistingSubjectTag(ByRef MyMailItem As Outlook.MailItem)
        Dim strSubject As String = ""
        Dim strFirmID As String = ""
        Dim appreg As RegistryKey
        Dim strReplaceTag As String
        Dim FirmIDPosition As Integer
        Dim EndBracketPosition As Integer

        Try
            ThisAddIn.WriteLog("Removing existing subject tag")

            appreg = Registry.LocalMachine.OpenSubKey("Software\Interwoven\Worksite\8.0\EMM", False)
            If Not appreg Is Nothing Then
                strFirmID = CType(appreg.GetValue("FirmID", "IWOV"), String)
            Else
                strFirmID = "IWOV"
            End If
        Catch ex As Exception
            strFirmID = "IWOV"
        End Try

        Try
            strSubject = MyMailItem.Subject
            ThisAddIn.WriteLog("Email subject before : " & strSubject)

            If Not strSubject = "" Then

                If (InStr(strSubject, "[" & strFirmID & "-", CompareMethod.Text) > 0) And (InStr(strSubject, "]", CompareMethod.Text) > 0) Then
                    FirmIDPosition = InStr(1, strSubject, "[" & strFirmID & "-", CompareMethod.Text)
                    ' InStr positions are 1-based, so the Substring start is FirmIDPosition - 1.
                    ' For "Re: Budget [IWOV-12.3] draft" the tag starts at 12 and "]" is at 22,
                    ' giving Substring(11, 11) = "[IWOV-12.3]". Removing it and trimming leaves
                    ' "Re: Budget  draft", since Trim only removes spaces at the ends.
                    EndBracketPosition = InStr(FirmIDPosition + 1, strSubject, "]", CompareMethod.Text)
                    ' InStr returns 0 when no "]" follows the tag start, which fails this test and
                    ' leaves the subject unchanged.
                    If EndBracketPosition > FirmIDPosition Then
                        strReplaceTag = strSubject.Substring(FirmIDPosition - 1, (EndBracketPosition - FirmIDPosition) + 1)
                        ' Replace removes every copy of the exact tag text, not just the first.
                        strSubject = strSubject.Replace(strReplaceTag, "")
                        strSubject = strSubject.Trim
                        MyMailItem.Subject = strSubject
                        ThisAddIn.WriteLog("Email subject after : " & strSubject)

                    End If
                End If
            End If

        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        appreg = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows or hides this window's task pane to match the toggle and stores the result as
    ''' FilingPaneState 1 or 0, which the Load handler reads back. The inspector comes from the
    ''' clicked control's Context, so only the pane of the clicked window changes. Nothing is stored
    ''' when the add-in key is missing.
    ''' </summary>
    Private Sub ToggleButton1_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ToggleButton1.Click
        Dim objInspector As Outlook.Inspector
        Dim objInspectorWrapper As InspectorWrapper
        Dim CustomTaskPane As CustomTaskPane
        Dim appreg As RegistryKey

        objInspector = e.Control.Context
        objInspectorWrapper = Globals.ThisAddIn.InspectorWrappers.Item(objInspector)
        CustomTaskPane = objInspectorWrapper.CustomTaskPane

        If Not CustomTaskPane Is Nothing Then
            CustomTaskPane.Visible = TryCast(sender, RibbonToggleButton).Checked

            appreg = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, True)
            If Not appreg Is Nothing Then
                If CustomTaskPane.Visible Then
                    appreg.SetValue("FilingPaneState", 1)
                Else
                    appreg.SetValue("FilingPaneState", 0)
                End If
                appreg.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refetches favourites and then matters from the server, rebuilding each menu and saving each
    ''' tree to its file in that order, whatever the ShowMyFavourites and ShowMyMatters flags say.
    ''' The task pane is then hidden and TaskPaneControl.bRefresh is set.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnRefresh.Click
        Dim objInspector As Outlook.Inspector
        Dim objInspectorWrapper As InspectorWrapper
        Dim CustomTaskPane As CustomTaskPane


        objInspector = e.Control.Context
        objInspectorWrapper = Globals.ThisAddIn.InspectorWrappers.Item(objInspector)
        CustomTaskPane = objInspectorWrapper.CustomTaskPane


        ThisAddIn.WriteLog("Refresh clicked")
        ThisAddIn.UpdateMyFavourites()
        UpdateMyFavouritesMenuTreeView()
        ThisAddIn.SaveTreeView(ThisAddIn.trvFavourites, ThisAddIn.TreeNodesFavouritesFile)
        ThisAddIn.UpdateMyMatters()
        UpdateMyMattersMenuTreeView()
        ThisAddIn.SaveTreeView(ThisAddIn.trvMatters, ThisAddIn.TreeNodesMattersFile)

        If Not CustomTaskPane Is Nothing Then
            CustomTaskPane.Visible = False
            TaskPaneControl.bRefresh = True
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a container across all connected sessions and stores it as the favourite
    ''' folder: the folder tag, the workspace name and the folder path go to the registry and onto
    ''' btnSendToFavourite. Nothing is stored on Cancel. Without a server connection the user is
    ''' told, and no dialog opens.
    ''' </summary>
    Private Sub btnSelectPersonalFolder_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSelectPersonalFolder.Click
        Dim myRegKey As RegistryKey = Nothing
        Dim myFolder As IManage.IManFolder
        Dim strFolderTag As String
        Dim sessions() As IManage.NRTSession
        Dim i As Integer
        Dim bolOKPressed As Boolean
        Dim myImanCommand As IMANEXT2Lib.IManBrowseCmd
        Dim objContext As LanbeTor.ContextItems

        If ThisAddIn.bWorksiteConnected Then

            'Build NRTSession array for all connected sessions
            ReDim sessions(ThisAddIn.iDMS.Sessions.Count - 1)
            ' The session collection is indexed from 1, hence i + 1, while the array is 0-based;
            ' with no sessions ReDim gives an empty array and the loop does not run.
            For i = 0 To ThisAddIn.iDMS.Sessions.Count - 1
                sessions(i) = ThisAddIn.iDMS.Sessions.ItemByIndex(i + 1)
            Next

            'Set selectable object types
            Dim selectTypes() As IManage.imObjectType = Nothing
            ReDim selectTypes(0)
            selectTypes(0) = 32      'Can select any container: workspaces, folder, etc

            'Create browse command interface
            myImanCommand = New IMANEXT2Lib.IManBrowseCmdClass

            'Create command context for initialization 
            objContext = New LanbeTor.ContextItemsClass

            ' Need a few things in our command context

            ' First an Record Management iDMS itnerface

            objContext.Add("NRTDMS", ThisAddIn.iDMS)

            ' Next an array of the connected nrtsessions

            objContext.Add("SelectedNRTSessions", sessions)

            ' Next an array of selectable object types (with 0 selected
            ' object types everything is selecteable

            objContext.Add("IManExt2.BrowseCmd.SelectableObjectTypes", selectTypes)

            ' Next a window title for the browse dialog

            objContext.Add("IManExt2.BrowseCmd.WindowTitle", "Select default folder")

            ' Then the required initialization

            myImanCommand.Initialize(objContext)

            ' Next and optional but useful member.  If there are pre-selected 
            ' objects this will set them to be selected in the tree..
            myImanCommand.Update()

            ' Then invoke the tree
            myImanCommand.Execute()

            ' First we need to check if the user pressed OK and if the
            ' command determined they made an appropriate selection.  
            ' This is accomplished as follows:

            bolOKPressed = objContext.Item("IManExt.Refresh")

            ' Actually, this is a bit of a hack as IMAN intended the above
            ' returned boolean to be true when the command was successful
            ' (This allows the host to know whether or not to refresh the
            ' screen (based on changes).  However, in this case, we want
            ' to know if the command was successful OR the user pressed 
            ' OK - so actually we will get a True return if the user
            ' pressed OK.

            ' Now to get the focus or nominate object use the following:

            If bolOKPressed Then
                ' Only the first selected object is used.
                myFolder = objContext.Item("IManExt2.BrowseCmd.SelectedObjects")(0) ' variable that is passed the object selected

                If Not myFolder Is Nothing Then
                    Try
                        myRegKey = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, True)
                        If myRegKey Is Nothing Then
                            ' A missing add-in key is created along its path so the selection can
                            ' be stored; if that also fails, myRegKey stays Nothing and nothing is
                            ' saved.
                            myRegKey = CreateCurrentUserRegKey(ThisAddIn.appreg)
                        End If
                    Catch ex As Exception
                        Dim stTrace As String = ex.StackTrace
                        Dim msg As String = ex.Message
                        ThisAddIn.WriteLog(stTrace & ": " & msg)
                    End Try

                    If Not myRegKey Is Nothing Then
                        ' The tag written here is the same FavouriteFolderTag value that the Load
                        ' handler reads back into the button's Tag.
                        strFolderTag = ThisAddIn.GetFolderTag(myFolder)

                        myRegKey.SetValue("FavouriteFolderTag", strFolderTag)
                        Me.btnSendToFavourite.Tag = strFolderTag

                        ' The stored name is the name of the selected folder's workspace, not of
                        ' the folder itself.
                        strFolderTag = myFolder.Workspace.Name

                        myRegKey.SetValue("FavouriteFolderName", strFolderTag)

                        ' The caption uses a fixed "Send to " and the workspace name, so a custom
                        ' SendFavouriteText only takes effect the next time the Load handler
                        ' builds the caption.
                        Me.btnSendToFavourite.Label = "Send to " & strFolderTag


                        strFolderTag = ThisAddIn.GetiManFolderPath(myFolder)
                        myRegKey.SetValue("FavouriteFolderTip", strFolderTag)
                        Me.btnSendToFavourite.ScreenTip = strFolderTag
                        Me.btnSendToFavourite.Enabled = True
                    End If
                End If
            End If
        Else
            MsgBox("Not connected to Worksite server. Unable to select default folder")
        End If
        myRegKey = Nothing
        myImanCommand = Nothing
        objContext = Nothing
    End Sub
    ''' <summary>
    ''' Opens an HKEY_CURRENT_USER path one segment at a time for writing, creating any missing
    ''' segment below the first, and returns the deepest key. For "Software\A\B" it opens Software,
    ''' then opens or creates A, then B, and returns B. Errors are logged, and the key reached so
    ''' far is returned.
    ''' </summary>
    Public Shared Function CreateCurrentUserRegKey(ByVal appreg As String) As RegistryKey
        Dim strAppReg() As String
        Dim currentkey As RegistryKey = Nothing
        Dim partkey As RegistryKey
        Dim i As Integer

        strAppReg = appreg.Split("\")
        partkey = Nothing
        Try
            For i = LBound(strAppReg) To UBound(strAppReg)
                If partkey Is Nothing Then
                    currentkey = Registry.CurrentUser.OpenSubKey(strAppReg(i), True)
                Else
                    currentkey = partkey.OpenSubKey(strAppReg(i), True)
                    If currentkey Is Nothing Then
                        currentkey = partkey.CreateSubKey(strAppReg(i))
                    End If
                End If
                partkey = currentkey
            Next
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
        Return partkey
    End Function

    ''' <summary>
    ''' Sends to the stored favourite folder: the button's Tag goes into ThisAddIn.strFolderTag
    ''' before Send. If Send throws, the tag is cleared, the mail is sent once more without it, and
    ''' the first error is logged. An empty Tag sends nothing.
    ''' </summary>
    Private Sub btnSendToFavourite_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSendToFavourite.Click
        Dim myApplication As Outlook.Application
        Dim myInspector As Outlook.Inspector
        Dim myMailItem As Outlook.MailItem
        Dim AboutBox1 As AboutBox1

        myApplication = Globals.ThisAddIn.Application
        myInspector = myApplication.ActiveInspector
        myMailItem = myInspector.CurrentItem

        Dim btn As Microsoft.Office.Tools.Ribbon.RibbonButton = sender

        If ThisAddIn.bolTrial Then
            AboutBox1 = New AboutBox1
            AboutBox1.TextBoxDescription.Text = "This is a trial version of UC Logic Enhanced EMM. For more information or product purchasing, please contact sales@tornefen.com or visit http://www.tornefen.com"
            AboutBox1.ShowDialog()
            AboutBox1 = Nothing
        End If

        ThisAddIn.WriteLog("Send to Favourite clicked, folder tag : " & sender.tag)
        If Not (sender.tag = "") Then
            ThisAddIn.WriteLog("btnSendtoFavourite_Click : Setting strFolderTag (value:" & sender.tag & ") for mail : " & myMailItem.Subject)
            ThisAddIn.strFolderTag = sender.tag

            Try
                ThisAddIn.WriteLog("Sending email (Favourite) : " & myMailItem.Subject)
                myMailItem.Send()
            Catch ex As Exception
                ThisAddIn.strFolderTag = ""
                myMailItem.Send()

                Dim stTrace As String = ex.StackTrace
                Dim msg As String = ex.Message
                ThisAddIn.WriteLog(stTrace & ": " & msg)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Sends while marking the item as filed. It stores "sendonly" in ThisAddIn.strFolderTag,
    ''' changes the MessageClass and writes the FilingStatus property, which saves the item. Only
    ''' then does it call Send, so the class and status go out with the sent item, and it finally
    ''' sets ForceFileOnSend to 1. A failure in the send block clears the tag and is shown to the
    ''' user.
    ''' </summary>
    Private Sub btnSendAsFiled_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSendAsFiled.Click
        Dim myApplication As Outlook.Application
        Dim myInspector As Outlook.Inspector
        Dim myMailItem As Outlook.MailItem
        Dim appreg As RegistryKey

        myApplication = Globals.ThisAddIn.Application
        myInspector = myApplication.ActiveInspector
        myMailItem = myInspector.CurrentItem

        If ThisAddIn.bolTrial Then
            Dim AboutBox1 As New AboutBox1
            AboutBox1.TextBoxDescription.Text = "This is a trial version of UC Logic Enhanced EMM. For more information or product purchasing, please contact sales@tornefen.com or visit http://www.tornefen.com"
            AboutBox1.ShowDialog()
            AboutBox1 = Nothing
        End If

        Try
            ThisAddIn.WriteLog("Send As Filed clicked")
            ThisAddIn.WriteLog("btnSendAsFiled_Click : Setting strFolderTag (value:sendonly) for mail : " & myMailItem.Subject)
            ThisAddIn.strFolderTag = "sendonly"
        Catch ex As Exception
            ThisAddIn.strFolderTag = ""
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try


        Try
            myMailItem.MessageClass = "IPM.Note.WorkSite.Ems.Sent"
            AddMAPIFilingStatus(myMailItem)
            ThisAddIn.WriteLog("Sending email (Send As Filed) : " & myMailItem.Subject)
            myMailItem.Send()
        Catch ex As Exception
            ThisAddIn.strFolderTag = ""
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
            MsgBox(msg)
        End Try

        Try
            SendAndFileDialog(1)
        Catch ex As Exception
            ThisAddIn.strFolderTag = ""
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        appreg = Nothing

    End Sub

    ''' <summary>
    ''' Writes the same location string to both the FilingLocation and FilingFolder named properties
    ''' and saves the item; failures are only logged.
    ''' </summary>
    Public Shared Sub AddMAPIFilingLocation(ByVal myMailItem As Outlook.MailItem, ByVal strFilingLocation As String)
        Dim objPropertyAccessor As Outlook.PropertyAccessor

        Try

            objPropertyAccessor = myMailItem.PropertyAccessor
            objPropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/FilingLocation/0x0000001F", strFilingLocation)
            objPropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/FilingFolder/0x0000001F", strFilingLocation)
            myMailItem.Save()
            objPropertyAccessor = Nothing
            Exit Sub
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the FilingStatus named property and saves, but only when the add-in's registry key
    ''' exists. An empty strStatus, the default, takes the value from SendAsFiledStatus, which
    ''' itself defaults to "Filed".
    ''' </summary>
    Public Shared Sub AddMAPIFilingStatus(ByVal myMailItem As Outlook.MailItem, Optional ByVal strStatus As String = "")
        Dim appreg As RegistryKey
        Dim objPropertyAccessor As Outlook.PropertyAccessor
        Dim strSendAsFiledStatus As String

        Try

            appreg = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, False)

            If Not appreg Is Nothing Then
                objPropertyAccessor = myMailItem.PropertyAccessor
                If strStatus = "" Then
                    strSendAsFiledStatus = CType(appreg.GetValue("SendAsFiledStatus", "Filed"), String)
                Else
                    strSendAsFiledStatus = strStatus
                End If
                objPropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/FilingStatus/0x0000001F", strSendAsFiledStatus)
                myMailItem.Save()
                objPropertyAccessor = Nothing
            End If

        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        appreg = Nothing
        Exit Sub

    End Sub
    ''' <summary>
    ''' Opens the options form filled from the add-in key. On OK it writes every setting back as a
    ''' "Y" or "N" string, along with the two text values and the exclusion list file. Defaults
    ''' match the Load handler's, with ShowSendMyFavourites defaulting to "N" and ShowSendMyMatters
    ''' to "Y". Nothing here changes the ribbon controls, and when the key is missing the form is
    ''' never shown.
    ''' </summary>
    Private Sub Group1_DialogLauncherClick(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Group1.DialogLauncherClick
        Dim optionsform As New frmOptions
        Dim appreg As RegistryKey
        Dim strValue As String
        Try

            appreg = Registry.CurrentUser.OpenSubKey(ThisAddIn.appreg, True)
            If Not appreg Is Nothing Then

                strValue = CType(appreg.GetValue("ShowSendOnly", "Y"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    optionsform.chkShowSendOnly.Checked = True
                Else
                    optionsform.chkShowSendOnly.Checked = False
                End If

                strValue = CType(appreg.GetValue("ShowSendAsFiled", "N"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    optionsform.chkShowSendAsFiled.Checked = True
                Else
                    optionsform.chkShowSendAsFiled.Checked = False
                End If

                strValue = CType(appreg.GetValue("ShowSendFavourite", "Y"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    optionsform.chkShowSendToFavourite.Checked = True
                Else
                    optionsform.chkShowSendToFavourite.Checked = False
                End If

                strValue = CType(appreg.GetValue("ShowSendMyFavourites", "N"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    optionsform.chkShowSendToMyFavourites.Checked = True
                Else
                    optionsform.chkShowSendToMyFavourites.Checked = False
                End If

                strValue = CType(appreg.GetValue("ShowSendMyMatters", "Y"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    optionsform.chkShowSendToMyMatters.Checked = True
                Else
                    optionsform.chkShowSendToMyMatters.Checked = False
                End If

                'AutoRefresh
                strValue = CType(appreg.GetValue("AutoRefresh", "N"), String)
                If String.Equals(strValue, "Y", StringComparison.CurrentCultureIgnoreCase) Then
                    optionsform.chkAutoRefresh.Checked = True
                Else
                    optionsform.chkAutoRefresh.Checked = False
                End If
                ' NoFileText defaults to "[nofile]" and AlternateEmailFolder to empty, the same
                ' default FindEmailFolder uses.
                optionsform.txtNoFile.Text = CType(appreg.GetValue("NoFileText", "[nofile]"), String)
                optionsform.txtAlternateEmailFolder.Text = CType(appreg.GetValue("AlternateEmailFolder", ""), String)
                'populate lbxAddress (from file)
                Call GetExcludeAddresses(optionsform.lbxAddress)
                'populate LbxCurrent (from Outlook)
                GetEmailAddresses(optionsform.lbxCurrent)

                optionsform.ShowDialog()

                ' bCanceled is read from the form after it closes; a cancelled dialog writes
                ' nothing, not even the exclusion file.
                If Not optionsform.bCanceled Then
                    If optionsform.chkShowSendOnly.Checked Then
                        appreg.SetValue("ShowSendOnly", "Y")
                    Else
                        appreg.SetValue("ShowSendOnly", "N")
                    End If

                    If optionsform.chkShowSendAsFiled.Checked Then
                        appreg.SetValue("ShowSendAsFiled", "Y")
                    Else
                        appreg.SetValue("ShowSendAsFiled", "N")
                    End If

                    If optionsform.chkShowSendToFavourite.Checked Then
                        appreg.SetValue("ShowSendFavourite", "Y")
                    Else
                        appreg.SetValue("ShowSendFavourite", "N")
                    End If

                    If optionsform.chkShowSendToMyFavourites.Checked Then
                        appreg.SetValue("ShowSendMyFavourites", "Y")
                    Else
                        appreg.SetValue("ShowSendMyFavourites", "N")
                    End If

                    If optionsform.chkShowSendToMyMatters.Checked Then
                        appreg.SetValue("ShowSendMyMatters", "Y")
                    Else
                        appreg.SetValue("ShowSendMyMatters", "N")
                    End If

                    If optionsform.chkAutoRefresh.Checked Then
                        appreg.SetValue("AutoRefresh", "Y")
                    Else
                        appreg.SetValue("AutoRefresh", "N")
                    End If


                    appreg.SetValue("NoFileText", optionsform.txtNoFile.Text)
                    appreg.SetValue("AlternateEmailFolder", optionsform.txtAlternateEmailFolder.Text)
                    WriteExcludeAddresses(optionsform.lbxAddress)

                End If

            End If
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        ' The key is closed on both the normal and the error path; appreg stays Nothing when it
        ' was never opened.
        If Not appreg Is Nothing Then appreg.Close()
        appreg = Nothing
        optionsform = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Adds one MAPI property value for each recipient of the active mail to the list, read through
    ''' the recipient's PropertyAccessor. The Try wraps the whole loop, so the first recipient whose
    ''' property cannot be read ends the listing.
    ''' </summary>
    Private Sub GetEmailAddresses(ByVal lb As System.Windows.Forms.ListBox)
        Dim myApplication As Outlook.Application
        Dim myInspector As Outlook.Inspector
        Dim myMailItem As Outlook.MailItem
        Dim recipients As Outlook.Recipients
        Dim recipient As Outlook.Recipient
        Dim oPA As Outlook.PropertyAccessor

        myApplication = Globals.ThisAddIn.Application
        myInspector = myApplication.ActiveInspector
        myMailItem = myInspector.CurrentItem

        Try
            recipients = myMailItem.Recipients
            For Each recipient In recipients
                oPA = recipient.PropertyAccessor
                lb.Items.Add(oPA.GetProperty("http://schemas.microsoft.com/mapi/proptag/0x39FE001E"))

            Next

        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        oPA = Nothing
        recipients = Nothing
        myMailItem = Nothing
        myInspector = Nothing
        myApplication = Nothing

    End Sub
    ''' <summary>
    ''' Overwrites the exclusion file with one line per list item; an empty list leaves an empty
    ''' file.
    ''' </summary>
    Private Sub WriteExcludeAddresses(ByVal lb As System.Windows.Forms.ListBox)
        Dim filewriter As StreamWriter
        Dim i As Integer

        Try

            filewriter = New StreamWriter(ThisAddIn.ExcludeAddressFile, False)
            For i = 0 To lb.Items.Count - 1
                filewriter.WriteLine(lb.Items(i))
            Next
            filewriter.Close()
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try

        filewriter = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Clears the list, then reloads it from the exclusion file one line per item until Peek
    ''' returns -1 at the end of the file; a missing file leaves the list empty.
    ''' </summary>
    Private Sub GetExcludeAddresses(ByRef lb As System.Windows.Forms.ListBox)
        Dim filereader As StreamReader

        Try

            lb.Items.Clear()
            If System.IO.File.Exists(ThisAddIn.ExcludeAddressFile) Then
                filereader = New StreamReader(ThisAddIn.ExcludeAddressFile)
                While (filereader.Peek <> -1)
                    lb.Items.Add(filereader.ReadLine)
                End While
                filereader.Close()
            End If
        Catch ex As Exception
            Dim stTrace As String = ex.StackTrace
            Dim msg As String = ex.Message
            ThisAddIn.WriteLog(stTrace & ": " & msg)
        End Try
        Exit Sub
    End Sub
End Class

Partial Class ThisRibbonCollection

    ''' <summary>
    ''' Typed accessor that returns this collection's instance of the ribbon through GetRibbon.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property EnhancedEMMRibbon() As EnhancedEMMRibbon
        Get
            Return Me.GetRibbon(Of EnhancedEMMRibbon)()
        End Get
    End Property
End Class
