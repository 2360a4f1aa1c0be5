' Checks the rules behind plain sends and the shared ribbon helpers: which recipients or subject
' text mark a mail as not filed, when a mail sent straight to a server filing address gets its
' location, how a failed login falls back to the saved trees, and how subject tags and email
' folders are found. SendPlain sends through the MailItem itself, so the add-in's send handling
' runs without a ribbon click, and it requires that no dialog appears. Tests that break the login
' or rename the server restore both in Finally and log in again, since the host is shared.
Imports EnhancedEMM

''' <summary>The rules and error paths that the features rest on.</summary>
Public Class RuleTests
    Inherits AddInTest

    Private Shared Function SendPlain(recipients As String, Optional subject As String = "Hello") As Microsoft.Office.Interop.Outlook.MailItem
        Dim w = Compose(recipients, subject)
        Dim seen = Dialogs(Sub() w.mail.Send())
        Assert.Empty(seen)
        Assert.Contains(w.mail, SentItems())
        Return w.mail
    End Function

    <Fact>
    Public Sub ExcludeListNoFileTextAndSwitchDecideAnOrdinarySend()
        File.WriteAllLines(ThisAddIn.ExcludeAddressFile, {"partner.example", "boss@corp.example"})
        ' File becomes 0 only when every recipient is excluded, by domain or by full address; one
        ' unlisted address leaves File unset.
        Assert.Equal(0, Prop(SendPlain("a@partner.example; boss@corp.example"), "File"))
        Assert.Null(Prop(SendPlain("a@partner.example; other@corp.example"), "File"))

        ' With NoFileText cleared by the constructor, the [NoFile] marker is cut from the subject
        ' and also sets File to 0.
        Dim mail = SendPlain("x@else.example", "[NoFile] Hi")
        Assert.Equal(" Hi", mail.Subject)
        Assert.Equal(0, Prop(mail, "File"))

        ' With the add-in switched off, the exclude list no longer applies.
        SetReg("DisableEnhancedEMM", "Y")
        Assert.Null(Prop(SendPlain("a@partner.example"), "File"))
    End Sub

    <Fact>
    Public Sub FilingAddressOfTheServerGetsItsLocationOnlyWithTheFix()
        ' Until AddFilingLocationFix is Y a direct send to a filing address gets no
        ' FilingLocation; after that the location, status Sent and the sent message class are all
        ' set.
        Assert.Null(Prop(SendPlain("acme.mail.LAW@dms.test"), "FilingLocation"))
        SetReg("AddFilingLocationFix", "Y")
        Dim mail = SendPlain("acme.mail.LAW@dms.test")
        Assert.Equal("\\Acme Merger\E-mails", Prop(mail, "FilingLocation"))
        Assert.Equal("Sent", Prop(mail, "FilingStatus"))
        Assert.Equal("IPM.Note.WorkSite.Ems.Sent", mail.MessageClass)
        ' A folder address resolves to its folder path, while an unknown id leaves FilingFolder
        ' unset.
        Assert.Equal("\\Beta Pension\Advice", Prop(SendPlain("{F21}.LAW@dms.test"), "FilingFolder"))
        Assert.Null(Prop(SendPlain("{F99}.LAW@dms.test"), "FilingFolder"))
    End Sub

    <Fact>
    Public Sub WrongPasswordOrUnknownServerLoadsTheSavedTrees()
        ' Kept so the server store's name can be put back after it is renamed.
        Dim server = Host.Application.GetNamespace("MAPI").Folders("FileSite").Folders(1)
        Try
            SetReg("DemoPassword", "wrong")
            ' Logging out first makes UpdateMyMatters log in again with the wrong password.
            ThisAddIn.WorksiteLogout()
            ThisAddIn.UpdateMyMatters()
            Assert.False(ThisAddIn.bWorksiteConnected)
            Assert.Contains("Acme Merger", ThisAddIn.trvMatters.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("dms.test", ThisAddIn.strEmailServer)
            Dim w = Compose()
            Assert.False(Control(w, "btnRefresh").Enabled)
            ' While offline the folder picker shows a single dialog and stores no favourite.
            Assert.Single(Click(w, "btnSelectPersonalFolder", Sub(f) f.DialogResult = DialogResult.OK))
            Assert.Null(GetReg("FavouriteFolderTag"))
            w.inspector.RaiseClose()

            SetReg("DemoPassword", "right")
            ' Renaming the server store makes the server unknown even with the right password.
            server.Name = "NOSUCH"
            ThisAddIn.WorksiteLogout()
            ThisAddIn.UpdateMyFavourites()
            Assert.False(ThisAddIn.bWorksiteConnected)
            Assert.Contains("Beta Pension", ThisAddIn.trvFavourites.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Finally
            server.Name = "TESTDMS"
            SetReg("DemoPassword", "right")
            ThisAddIn.WorksiteLogout()
            ThisAddIn.UpdateMyMatters()
            ThisAddIn.UpdateMyFavourites()
        End Try
        Assert.True(ThisAddIn.bWorksiteConnected)
    End Sub

    <Fact>
    Public Sub AddInSwitchedOffHidesTheGroup()
        SetReg("DisableEnhancedEMM", "Y")
        Dim w = Compose()
        Assert.False(w.ribbon.Tabs(0).Groups(0).Visible)
        w.inspector.RaiseClose()
    End Sub

    <Fact>
    Public Sub SharedCallsRewriteTheMail()
        Dim mail = Host.Application.CreateMailItem()
        mail.Subject = "Re: [IWOV-LAW.FID11] plan"
        ' Only the tag is removed and the spaces around it stay, leaving two spaces.
        EnhancedEMMRibbon.RemoveExistingSubjectTag(mail)
        Assert.Equal("Re:  plan", mail.Subject)

        EnhancedEMMRibbon.FileToFix(mail)
        Assert.Equal(0, Prop(mail, "File"))
        mail.PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/FilingLocation/0x0000001F", "kept")
        mail.PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/File/0x0000001F", "1")
        ' The second call leaves the existing FilingLocation as it was.
        EnhancedEMMRibbon.FileToFix(mail)
        Assert.Equal("kept", Prop(mail, "FilingLocation"))

        ' Workspace 20 yields no email folder by default; with AlternateEmailFolder set to Adv it
        ' yields folder 21, and LocateFolder matches dr to Drafts, so partial names and differing
        ' case still match.
        Assert.Null(EnhancedEMMRibbon.FindEmailFolder("TESTDMS:LAW:20"))
        SetReg("AlternateEmailFolder", "Adv")
        Assert.Equal(21, EnhancedEMMRibbon.FindEmailFolder("TESTDMS:LAW:20").FolderID)
        Assert.Equal("Drafts", EnhancedEMMRibbon.LocateFolder(EnhancedEMMRibbon.FindEmailFolder("TESTDMS:LAW:10").Workspace, "dr").Name)
    End Sub
End Class
