' Provides the shared base for the add-in tests: the first read of Host copies the test server
' data into a per-process temp folder, points the add-in at it through environment variables and a
' test registry key, seeds the demo login and starts the host once. Each test's constructor then
' strips the key back to those seeded values, deletes the exclude file and clears strFolderTag, so
' tests share one running add-in but not its settings. Dialogs runs a UI action while a 100 ms
' timer answers every visible modal form, which lets commands that open dialogs finish without a
' user. The remaining helpers compose mail, find and click ribbon controls, read named MAPI
' properties and list Sent Items.
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Win32
Imports OutlookHost

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the add-in once, as the host runner does, with the tests' own data file, registry key and
''' data folder, and closes the trial About box and other dialogs as a user would.
''' </summary>
Public Class AddInTest
    Public Const Key As String = "Software\TorneFen\EnhancedEMMTests"
    ''' <summary>
    ''' The process id in the folder name keeps concurrent test runs apart.
    ''' </summary>
    Public Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "enhancedemm-tests-" & Process.GetCurrentProcess().Id)
    Public Shared ReadOnly DataFile As String = Path.Combine(Dir, "dms.xml")
    Private Shared _host As Host

    Public Shared ReadOnly Property Host As Host
        Get
            If _host Is Nothing Then
                Directory.CreateDirectory(Dir)
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dms-test.xml"), DataFile, True)
                Environment.SetEnvironmentVariable("ENHANCEDEMM_DMS_DATA", DataFile)
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Dir)
                ' Passing False makes a missing key no error, so a first run starts from empty
                ' keys.
                Registry.CurrentUser.DeleteSubKeyTree(Key, False)
                Registry.CurrentUser.DeleteSubKeyTree("Software\Interwoven\WorkSite\8.0\EMM\Config", False)
                ' appreg must be set before Program.Start so the add-in reads the test key.
                EnhancedEMM.ThisAddIn.appreg = Key
                SetReg("DemoID", "tester")
                SetReg("DemoPassword", "right")
                SetReg("Log", "Y")
                ' Start runs inside Dialogs so any modal box shown at startup, such as the About
                ' box, is closed with OK.
                Dialogs(Sub() _host = Program.Start())
            End If
            Return _host
        End Get
    End Property

    ''' <summary>Each test starts from the default settings, the right login and no exclude list.</summary>
    Public Sub New()
        Dim h = Host
        Using k = Registry.CurrentUser.CreateSubKey(Key)
            For Each name In k.GetValueNames()
                ' Only the login and the Log switch survive between tests.
                If name <> "DemoID" AndAlso name <> "DemoPassword" AndAlso name <> "Log" Then k.DeleteValue(name)
            Next
        End Using
        SetReg("DemoPassword", "right")
        File.Delete(EnhancedEMM.ThisAddIn.ExcludeAddressFile)
        EnhancedEMM.ThisAddIn.strFolderTag = ""
    End Sub

    Public Shared Sub SetReg(name As String, value As Object)
        Using k = Registry.CurrentUser.CreateSubKey(Key)
            k.SetValue(name, value)
        End Using
    End Sub

    Public Shared Function GetReg(name As String) As Object
        Using k = Registry.CurrentUser.OpenSubKey(Key)
            Return k.GetValue(name)
        End Using
    End Function

    ''' <summary>Runs action; each dialog it opens is passed to answer, or closed with OK. Gives the names of the dialogs.</summary>
    Public Shared Function Dialogs(action As System.Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
                                       ' Only visible modal forms are handled; the pane and hidden
                                       ' forms are skipped.
                                       If Not f.Modal OrElse Not f.Visible Then Continue For
                                       seen.Add(f.Name)
                                       ' AboutBox1 is closed with OK even when an answer is given,
                                       ' so answer only receives the command's own dialogs.
                                       If answer IsNot Nothing AndAlso f.Name <> "AboutBox1" Then
                                           answer(f)
                                       Else
                                           ' Setting DialogResult on a modal form ends its
                                           ' ShowDialog.
                                           f.DialogResult = DialogResult.OK
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            ' action runs on the UI thread, so the timer can only tick while a modal loop inside
            ' it pumps messages.
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function

    Public Shared Sub ClickOn(f As Form, controlName As String)
        CType(f.Controls.Find(controlName, True)(0), Button).PerformClick()
    End Sub

    Public Shared Function Compose(Optional recipients As String = "client@example.com", Optional subject As String = "Hello") As ComposeWindow
        Dim w = Host.Compose()
        w.To.Text = recipients
        w.Subject.Text = subject
        ' Both the window's fields and the MailItem get the same values, whichever of the two the
        ' add-in reads.
        w.mail.To = recipients
        w.mail.Subject = subject
        Return w
    End Function

    Public Shared Function Control(w As ComposeWindow, name As String) As RibbonControl
        Return w.ribbon.Tabs(0).Groups(0).Items.First(Function(c) c.Name = name)
    End Function

    Public Shared Function Click(w As ComposeWindow, name As String, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Return Dialogs(Sub() CType(Control(w, name), Object).PerformClick(), answer)
    End Function

    Public Shared Function Prop(mail As MailItem, shortName As String) As Object
        ' x-wsguid sits in a different named-property set from the other filing properties; both
        ' use the string type tag.
        Dim schema = If(shortName = "x-wsguid", "http://schemas.microsoft.com/mapi/string/{00020386-0000-0000-C000-000000000046}/x-wsguid/0x0000001F",
                        "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/" & shortName & "/0x0000001F")
        Try
            Return mail.PropertyAccessor.GetProperty(schema)
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function

    Public Shared Function SentItems() As List(Of Object)
        Return Host.Application.GetNamespace("MAPI").Folders("Mailbox").Folders("Sent Items").Items
    End Function
End Class
