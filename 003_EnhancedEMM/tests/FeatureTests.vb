' Exercises each ribbon command, the filing pane and the options dialog through compose windows
' from the shared host, checking Sent Items, named MAPI properties, registry values and the saved
' tree files. Each test inherits AddInTest, so its constructor resets the registry settings, the
' exclude list and the folder tag before the test runs, while the host and its login stay shared
' between tests. Dialogs opened by a click are closed by the harness timer, and the names it
' collects show which forms appeared, with AboutBox1 expected after a successful send. Tests that
' open windows close their inspectors so the wrappers and panes are released.
Imports Microsoft.Office.Tools.Ribbon
Imports EnhancedEMM

''' <summary>One test for each feature of the add-in, through the host runner's start.</summary>
Public Class FeatureTests
    Inherits AddInTest

    ''' <summary>
    ''' CC address expected on the mail after it is filed to the Acme Merger matter.
    ''' </summary>
    Private Const AcmeAddress As String = "acme.mail.LAW@dms.test"

    <Fact>
    Public Sub StartupLogsInAndSavesTheTrees()
        Assert.True(ThisAddIn.iSession.Connected)
        Assert.True(ThisAddIn.bWorksiteConnected)
        Assert.True(ThisAddIn.bolTrial)
        Assert.Equal("dms.test", ThisAddIn.strEmailServer)
        ' The saved tree files must sit under the test data folder, which shows the add-in took
        ' its data location from the environment the harness set.
        Assert.StartsWith(Dir, ThisAddIn.TreeNodesMattersFile)
        Assert.Contains("Acme Merger", File.ReadAllText(ThisAddIn.TreeNodesMattersFile))
        ' The subdomain is stored with the tree; RuleTests expects strEmailServer to still read
        ' dms.test after a failed login loads the saved trees.
        Assert.Contains("<Subdomain>dms.test</Subdomain>", File.ReadAllText(ThisAddIn.TreeNodesMattersFile))
        Assert.Contains("Beta Pension", File.ReadAllText(ThisAddIn.TreeNodesFavouritesFile))
    End Sub

    <Fact>
    Public Sub LogWritesToTheLogFile()
        Assert.Contains("Enhanced EMM Add In Loaded", File.ReadAllText(ThisAddIn.LogFile))
    End Sub

    <Fact>
    Public Sub RibbonLoadFollowsSettingsAndBuildsMenus()
        Dim w = Compose()
        Dim matters = CType(Control(w, "mnuMyMatters"), RibbonMenu).Items
        ' The expected order puts _Pensions first; that item is a submenu whose Beta Pension entry
        ' is disabled, while the Acme Merger item is enabled.
        Assert.Equal({"_Pensions", "Acme Merger", "Beta Pension"}, matters.Select(Function(c) CType(c, Object).Label).ToArray())
        Assert.True(matters(1).Enabled)
        Assert.Equal("Beta Pension", CType(CType(matters(0), RibbonMenu).Items(0), RibbonButton).Label)
        Assert.False(CType(matters(0), RibbonMenu).Items(0).Enabled)
        Assert.Equal({"Acme Merger", "Advice", "Beta Pension"}, CType(Control(w, "mnuMyFavourites"), RibbonMenu).Items.Select(Function(c) CType(c, Object).Label).ToArray())
        ' With default settings Send Only shows, Send As Filed is hidden, and Send to Favourite
        ' stays disabled because the constructor cleared FavouriteFolderTag.
        Assert.True(Control(w, "btnSendOnly").Visible)
        Assert.False(Control(w, "btnSendAsFiled").Visible)
        Assert.False(Control(w, "btnSendToFavourite").Enabled)
        Assert.True(Control(w, "ToggleButton1").Enabled)
        ' The changed settings are checked in a new window from Compose, after the first window's
        ' inspector is closed.
        w.inspector.RaiseClose()

        SetReg("ShowSendOnly", "N")
        SetReg("ShowSendAsFiled", "Y")
        SetReg("SendAsFiledText", "File it")
        w = Compose()
        Assert.False(Control(w, "btnSendOnly").Visible)
        Assert.Equal("File it", CType(Control(w, "btnSendAsFiled"), RibbonButton).Label)
        w.inspector.RaiseClose()
    End Sub

    <Fact>
    Public Sub SendOnlySendsWithoutFiling()
        ' The second recipient is a filing address on the server domain and the subject carries a
        ' filing tag; Send Only must drop both before sending.
        Dim w = Compose("client@example.com; old.box.LAW@dms.test", "Hello [IWOV-LAW.FID5] there")
        Assert.Contains("AboutBox1", Click(w, "btnSendOnly"))
        Assert.Contains(w.mail, SentItems())
        Assert.Equal("client@example.com", w.mail.To)
        Assert.Equal("Hello  there", w.mail.Subject)
        ' File 0 marks the mail as not to be filed, and FilingLocation is left empty.
        Assert.Equal(0, Prop(w.mail, "File"))
        Assert.Equal("", Prop(w.mail, "FilingLocation"))
    End Sub

    <Fact>
    Public Sub SendAndMarkAsFiledSetsTheStatus()
        SetReg("ShowSendAsFiled", "Y")
        SetReg("SendAsFiledStatus", "Done")
        Dim w = Compose()
        Assert.Contains("AboutBox1", Click(w, "btnSendAsFiled"))
        Assert.Contains(w.mail, SentItems())
        Assert.Equal("IPM.Note.WorkSite.Ems.Sent", w.mail.MessageClass)
        Assert.Equal("Done", Prop(w.mail, "FilingStatus"))
    End Sub

    <Fact>
    Public Sub SendToFavouriteFilesIntoTheChosenFolder()
        ' The tag packs three parts split by ~: the CC filing address, the subject tag and the
        ' filing location, each expected separately on the sent mail below.
        SetReg("FavouriteFolderTag", "{F21}.LAW@dms.test~[IWOV-LAW.FID21]~\\Beta Pension\Advice")
        SetReg("FavouriteFolderName", "Beta Pension")
        Dim w = Compose()
        Assert.Equal("Send to Beta Pension", CType(Control(w, "btnSendToFavourite"), RibbonButton).Label)
        Assert.Contains("AboutBox1", Click(w, "btnSendToFavourite"))
        Assert.Contains(w.mail, SentItems())
        Assert.Equal("{F21}.LAW@dms.test", w.mail.CC)
        Assert.Equal("Hello [IWOV-LAW.FID21]", w.mail.Subject)
        Assert.Equal("\\Beta Pension\Advice", Prop(w.mail, "FilingLocation"))
        ' x-wsguid is read from a different property set (see Prop); only its prefix is checked.
        Assert.StartsWith("IWOV-LAW-", Prop(w.mail, "x-wsguid"))
    End Sub

    <Fact>
    Public Sub SendToMyMattersFilesIntoTheWorkspaceEmailFolder()
        Dim w = Compose("")
        Dim acme = CType(Control(w, "mnuMyMatters"), RibbonMenu).Items.First(Function(c) CType(c, Object).Label = "Acme Merger")
        ' With no recipients the first click shows two dialogs and sends nothing, so the mail must
        ' stay out of Sent Items until a recipient is added.
        Assert.Equal(2, Dialogs(Sub() CType(acme, RibbonButton).PerformClick()).Count)
        Assert.DoesNotContain(w.mail, SentItems())
        ' The server filing address in To must be removed, and the matter's own address placed in
        ' CC instead.
        w.mail.To = "client@example.com; old.box.LAW@dms.test"
        Assert.Contains("AboutBox1", Dialogs(Sub() CType(acme, RibbonButton).PerformClick()))
        Assert.Contains(w.mail, SentItems())
        Assert.Equal("client@example.com", w.mail.To)
        Assert.Equal(AcmeAddress, w.mail.CC)
        Assert.Equal("Hello [IWOV-LAW.FID11]", w.mail.Subject)
        Assert.Equal("\\Acme Merger\E-mails", Prop(w.mail, "FilingLocation"))
    End Sub

    ''' <summary>
    ''' Walks the whole browse tree depth first, selects the first node whose text matches, then
    ''' confirms with OK; First throws if no node matches.
    ''' </summary>
    Private Shared Sub PickFolder(f As Form, name As String)
        Dim tree = CType(f.Controls.Find("trvBrowse", True)(0), TreeView)
        Dim all = New List(Of TreeNode)
        Dim walk As Action(Of TreeNodeCollection) = Sub(nodes)
                                                        For Each n As TreeNode In nodes
                                                            all.Add(n)
                                                            walk(n.Nodes)
                                                        Next
                                                    End Sub
        walk(tree.Nodes)
        tree.SelectedNode = all.First(Function(n) n.Text = name)
        ClickOn(f, "btnOK")
    End Sub

    <Fact>
    Public Sub SelectFavouriteFolderStoresTheChoice()
        Dim w = Compose()
        ' Choosing Advice stores its tag, its workspace name and the folder text as the tip, and
        ' enables Send to Favourite in the open window.
        Dim seen = Click(w, "btnSelectPersonalFolder", Sub(f) PickFolder(f, "Advice"))
        Assert.Contains("BrowseDialog", seen)
        Assert.Equal("{F21}.LAW@dms.test~[IWOV-LAW.FID21]~\\Beta Pension\Advice", GetReg("FavouriteFolderTag"))
        Assert.Equal("Beta Pension", GetReg("FavouriteFolderName"))
        Assert.Equal("Advice", GetReg("FavouriteFolderTip"))
        Assert.True(Control(w, "btnSendToFavourite").Enabled)

        ' A marker value shows that Cancel leaves the stored tag untouched.
        SetReg("FavouriteFolderTag", "kept")
        Click(w, "btnSelectPersonalFolder", Sub(f) ClickOn(f, "btnCancel"))
        Assert.Equal("kept", GetReg("FavouriteFolderTag"))
        w.inspector.RaiseClose()
    End Sub

    <Fact>
    Public Sub RefreshRebuildsMenusFromTheServer()
        Dim w = Compose()
        ' The server data file is edited in place to add a Gamma Trust workspace and a shortcut to
        ' it; Finally restores it and refreshes again so later tests see the original menus and
        ' saved trees.
        Dim original = File.ReadAllText(DataFile)
        Try
            File.WriteAllText(DataFile, original.Replace("<shortcut id=""80"" target=""10"" />", "<shortcut id=""80"" target=""10"" /><shortcut id=""83"" target=""30"" />").
                              Replace("<workspace id=""20""", "<workspace id=""30"" name=""Gamma Trust""><folder id=""31"" name=""E-mails"" /></workspace><workspace id=""20"""))
            Click(w, "btnRefresh")
            Assert.Contains("Gamma Trust", CType(Control(w, "mnuMyMatters"), RibbonMenu).Items.Select(Function(c) CStr(CType(c, Object).Label)))
            Assert.Contains("Gamma Trust", File.ReadAllText(ThisAddIn.TreeNodesMattersFile))
        Finally
            File.WriteAllText(DataFile, original)
            Click(w, "btnRefresh")
            w.inspector.RaiseClose()
        End Try
    End Sub

    <Fact>
    Public Sub ShowFilingPaneToggleShowsThePaneAndKeepsTheState()
        Dim w = Compose()
        Assert.False(w.pane.Visible)
        Click(w, "ToggleButton1")
        Assert.True(w.pane.Visible)
        Assert.Equal(1, GetReg("FilingPaneState"))
        ' A second compose opens with the pane visible and the toggle checked, so a new window
        ' takes its state from FilingPaneState.
        Dim w2 = Compose()
        Assert.True(w2.pane.Visible)
        Assert.True(CType(Control(w2, "ToggleButton1"), RibbonToggleButton).Checked)
        ' Hiding the pane from the first window writes 0 back to the registry.
        Click(w, "ToggleButton1")
        Assert.False(w.pane.Visible)
        Assert.Equal(0, GetReg("FilingPaneState"))
        w.inspector.RaiseClose()
        w2.inspector.RaiseClose()
        ' After Close the wrapper is gone from InspectorWrappers, whose keys are the inspectors.
        Assert.DoesNotContain(w.inspector, Globals_InspectorWrappers())
    End Sub

    Private Shared Function Globals_InspectorWrappers() As IEnumerable(Of Object)
        ' Late binding through Object reaches the add-in's InspectorWrappers keys.
        Return CType(Host.AddIn, Object).InspectorWrappers.Keys
    End Function

    <Fact>
    Public Sub OptionsDialogSavesOnOkAndNotOnCancel()
        ' The recipient becomes the dialog's current address; with index 0 selected, the two Add
        ' buttons write its domain and then the full address to the exclude file, in that order.
        Dim w = Compose("someone@partner.example")
        Dim group = w.ribbon.Tabs(0).Groups(0)
        Dialogs(Sub() group.PerformDialogLauncherClick(),
                Sub(f)
                    CType(f.Controls.Find("chkShowSendAsFiled", True)(0), CheckBox).Checked = True
                    CType(f.Controls.Find("txtNoFile", True)(0), TextBox).Text = "[skip]"
                    CType(f.Controls.Find("lbxCurrent", True)(0), ListBox).SelectedIndex = 0
                    ClickOn(f, "btnAddDomain")
                    ClickOn(f, "btnAddAddress")
                    ClickOn(f, "btnOK")
                End Sub)
        Assert.Equal("Y", GetReg("ShowSendAsFiled"))
        Assert.Equal("[skip]", GetReg("NoFileText"))
        Assert.Equal({"partner.example", "someone@partner.example"}, File.ReadAllLines(ThisAddIn.ExcludeAddressFile))

        ' Cancel must leave NoFileText as the OK pass saved it.
        Dialogs(Sub() group.PerformDialogLauncherClick(),
                Sub(f)
                    CType(f.Controls.Find("txtNoFile", True)(0), TextBox).Text = "[other]"
                    ClickOn(f, "btnCancel")
                End Sub)
        Assert.Equal("[skip]", GetReg("NoFileText"))
        w.inspector.RaiseClose()
    End Sub

    <Fact>
    Public Sub FilingPaneSendsToTheChosenWorkspace()
        SetReg("FilingPaneState", 1)
        Dim w = Compose()
        ' The window is shown so the pane gets created and filled; the loop pumps messages for up
        ' to five seconds until the matters tree has nodes.
        w.Show()
        Dim pane = CType(w.pane.Control, TaskPaneControl)
        Dim limit = DateTime.Now.AddSeconds(5)
        While pane.trvMyMatters.Nodes.Count = 0 AndAlso DateTime.Now < limit
            System.Windows.Forms.Application.DoEvents()
        End While
        Dim send = CType(pane.Controls.Find("btnSendTaskPane", True)(0), Button)
        pane.trvMyMatters.SelectedNode = pane.trvMyMatters.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "_Pensions")
        ' A group node such as _Pensions disables the pane's send button, while a workspace node
        ' enables it.
        Assert.False(send.Enabled)
        pane.trvMyMatters.SelectedNode = pane.trvMyMatters.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Acme Merger")
        Assert.True(send.Enabled)
        w.mail.To = ""
        ' Sending from the pane with no recipients shows two dialogs and leaves strFolderTag
        ' empty.
        Assert.Equal(2, Dialogs(Sub() send.PerformClick()).Count)
        Assert.Equal("", ThisAddIn.strFolderTag)
        w.mail.To = "client@example.com"
        Assert.Contains("AboutBox1", Dialogs(Sub() send.PerformClick()))
        Assert.Contains(w.mail, SentItems())
        Assert.Equal("\\Acme Merger\E-mails", Prop(w.mail, "FilingLocation"))
    End Sub

    <Fact>
    Public Sub ShutdownLogsOut()
        ' After shutdown the session is gone; UpdateMyMatters logs in again, which leaves the
        ' shared host connected for tests that follow.
        Host.AddIn.RunShutdown()
        Assert.Null(ThisAddIn.iSession)
        ThisAddIn.UpdateMyMatters()
        Assert.True(ThisAddIn.iSession.Connected)
    End Sub
End Class
