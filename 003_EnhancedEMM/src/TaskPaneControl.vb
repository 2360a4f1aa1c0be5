' A task pane shows a copy of one of the add-in's folder trees and sends the open email to the
' folder the user picks. Painting chooses the source tree from ThisAddIn settings and copies it,
' but only when a refresh is flagged or the pane is empty. Selecting a node enables the send
' button according to the node's icon type. The button or a double-click then runs ProcessChoice,
' which hands the folder tag to the add-in through ThisAddIn.strFolderTag before sending the mail.
Imports System.ComponentModel
Imports Microsoft.Office.Interop

Public Class TaskPaneControl

    ''' <summary>
    ''' Shared by every instance of the pane: CloneNodes rebuilds the tree only when this is True or
    ''' the tree is empty, then resets it, so setting it forces a reload on the next paint.
    ''' </summary>
    Public Shared bRefresh As Boolean

    Private Sub TaskPaneControl_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        ' Mode 1 prefers matters and falls back to favourites, mode 2 the reverse; if neither Show
        ' flag is set, nothing is copied and no log is written.
        If ThisAddIn.FilingPaneData = 0 Then
            ' Turned off.
            ThisAddIn.WriteLog("Filing Pane Data disabled")
        ElseIf ThisAddIn.FilingPaneData = 1 Then
            ' My Matters selected.
            If ThisAddIn.ShowMyMatters Then
                CloneNodes(ThisAddIn.trvMatters)
                ThisAddIn.WriteLog("Filing Pane Data = My Matters")
            ElseIf ThisAddIn.ShowMyFavourites Then
                CloneNodes(ThisAddIn.trvFavourites)
                ThisAddIn.WriteLog("Filing Pane Data = My Favourites")
            End If
        ElseIf ThisAddIn.FilingPaneData = 2 Then
            ' My Favourites selected.
            If ThisAddIn.ShowMyFavourites Then
                CloneNodes(ThisAddIn.trvFavourites)
                ThisAddIn.WriteLog("Filing Pane Data = My Favourites")
            ElseIf ThisAddIn.ShowMyMatters Then
                CloneNodes(ThisAddIn.trvMatters)
                ThisAddIn.WriteLog("Filing Pane Data = My Matters")
            End If
        Else
            ThisAddIn.WriteLog("TaskPaneControl_Paint - Error, ThisAddIn.FilingPaneData = " & ThisAddIn.FilingPaneData.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Copies the top-level nodes of the given tree (Clone brings each subtree along) and colours
    ''' them by icon type; a missing source tree disables sending instead.
    ''' </summary>
    Private Sub CloneNodes(ByVal trv As System.Windows.Forms.TreeView)
        Dim objTreeNode As TreeNode
        Dim strFolderTag As String = ""
        Dim newImageList As New ImageList()
        Dim cloneTreeNode As TreeNode

        If trv Is Nothing = False Then
            ' Paint fires often, so this guard keeps the copy to the first paint or an explicit
            ' refresh.
            If bRefresh Or Me.trvMyMatters.Nodes.Count = 0 Then
                bRefresh = False
                ' Order sets the image indexes used throughout the class: 0 workspace, 1 category,
                ' 2 tab, 3 folder, 4 email folder.
                newImageList.Images.Add(My.Resources.workspace)
                newImageList.Images.Add(My.Resources.category)
                newImageList.Images.Add(My.Resources.tab)
                newImageList.Images.Add(My.Resources.folder)
                newImageList.Images.Add(My.Resources.emailfolder)
                Me.trvMyMatters.ImageList = newImageList
                Me.trvMyMatters.HideSelection = False
                Me.trvMyMatters.ShowPlusMinus = True
                '
                Me.trvMyMatters.Nodes.Clear()
                For Each objTreeNode In trv.Nodes
                    cloneTreeNode = objTreeNode.Clone()
                    Select Case cloneTreeNode.ImageIndex
                        Case 0
                            strFolderTag = cloneTreeNode.Tag
                            ' Only checked workspaces can be sent to, so unchecked ones are greyed
                            ' to match the rule in AfterSelect and ProcessChoice.
                            If cloneTreeNode.Checked Then
                                cloneTreeNode.ForeColor = Color.Black
                            Else
                                cloneTreeNode.ForeColor = Color.Gray
                            End If
                        Case 3
                            cloneTreeNode.ForeColor = Color.Black
                        Case 4
                            cloneTreeNode.ForeColor = Color.SeaGreen
                    End Select
                    Me.trvMyMatters.Nodes.Add(cloneTreeNode)
                Next
            End If
        Else
            Me.btnSendTaskPane.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The tree leaves a 70-pixel strip at the bottom for the buttons; e.g. a 400-pixel-high pane
    ''' gives a 330-pixel tree, with the send button 125 pixels in from the right and About 25 from
    ''' the left.
    ''' </summary>
    Private Sub TaskPaneControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.trvMyMatters.Width = Me.Width
        Me.trvMyMatters.Height = Me.Height - 70
        Me.btnSendTaskPane.Top = Me.Bottom - 50
        Me.btnSendTaskPane.Left = Me.Width - 125
        Me.btnAbout.Top = Me.Bottom - 50
        Me.btnAbout.Left = 25
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Expects an open inspector whose current item is a mail item; the selected node decides
    ''' whether and where it is sent.
    ''' </summary>
    Private Sub ProcessChoice()
        Dim outlookApplication As Outlook.Application = Globals.ThisAddIn.Application
        Dim olInspector As Outlook.Inspector = outlookApplication.ActiveInspector
        Dim mailItem As Outlook.MailItem = olInspector.CurrentItem
        Dim trvNode As System.Windows.Forms.TreeNode = trvMyMatters.SelectedNode

        If trvNode Is Nothing = False Then
            ThisAddIn.WriteLog("Send to folder from task pane clicked, folder tag : " & trvNode.Tag)
        End If

        If trvNode Is Nothing = False Then
            ' Folder and email-folder nodes need a non-empty tag, and workspaces must be checked;
            ' the tag is stored in ThisAddIn.strFolderTag before Send() so it is in place when the
            ' send goes through.
            Select Case trvNode.ImageIndex
                Case 3, 4
                    If trvNode.Tag <> "" Then
                        Try
                            ThisAddIn.WriteLog("Sending email (Task Pane) : " & mailItem.Subject)
                            ThisAddIn.WriteLog("ProcessChoice : Setting strFolderTag (value:" & trvNode.Tag & ") for mail : " & mailItem.Subject)
                            ThisAddIn.strFolderTag = trvNode.Tag
                            mailItem.Send()
                        Catch ex As Exception
                            ' A failed send clears the tag, so it is not left set for a later
                            ' send, and the user is told.
                            ThisAddIn.strFolderTag = ""
                            ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
                            MsgBox(ex.Message)
                        End Try
                    End If
                ' An unchecked workspace does nothing and shows no message.
                Case 0
                    If trvNode.Checked Then
                        Try
                            ThisAddIn.WriteLog("Sending email (Task Pane) : " & mailItem.Subject)
                            ThisAddIn.WriteLog("ProcessChoice : Setting strFolderTag (value:" & trvNode.Tag & ") for mail : " & mailItem.Subject)
                            ThisAddIn.strFolderTag = trvNode.Tag
                            mailItem.Send()
                        Catch ex As Exception
                            ' Cleared for the same reason as in the folder case above.
                            ThisAddIn.strFolderTag = ""
                            ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
                            MsgBox(ex.Message)
                        End Try
                    End If
                ' Category and tab nodes, and any other icon, are not valid targets.
                Case Else
                    MsgBox("Please select a document folder")
            End Select
        End If

    End Sub

    Private Sub btnSendTaskPane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendTaskPane.Click
        ' In trial mode the About box is shown modally first; the send still proceeds after it
        ' closes.
        If ThisAddIn.bolTrial = True Then
            Dim aboutDialog As New AboutBox1
            aboutDialog.ShowDialog()
            aboutDialog = Nothing
        End If
        ProcessChoice()
    End Sub

    ''' <summary>
    ''' Applies the same sendability rules as ProcessChoice, so the button is enabled only for nodes
    ''' that can actually be sent to.
    ''' </summary>
    Private Sub trvMyMatters_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvMyMatters.AfterSelect
        Dim trvNode As System.Windows.Forms.TreeNode = Me.trvMyMatters.SelectedNode

        Select Case trvNode.ImageIndex
            Case 3, 4
                Me.btnSendTaskPane.Enabled = True
            Case 0
                If trvNode.Checked Then
                    Me.btnSendTaskPane.Enabled = True
                Else
                    Me.btnSendTaskPane.Enabled = False
                End If
            Case 1, 2
                Me.btnSendTaskPane.Enabled = False
            Case Else
                Me.btnSendTaskPane.Enabled = False
        End Select

        ' Keeps the node's own icon when it is selected, instead of the tree's default selected
        ' image.
        trvNode.SelectedImageIndex = trvNode.ImageIndex

    End Sub

    ''' <summary>
    ''' Acts only on sendable node types and ignores the rest silently, unlike the send button,
    ''' which prompts for a folder; a folder with an empty tag still reaches ProcessChoice, which
    ''' then does nothing.
    ''' </summary>
    Private Sub trvMyMatters_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvMyMatters.DoubleClick
        Dim trvNode As System.Windows.Forms.TreeNode = Me.trvMyMatters.SelectedNode

        If trvNode Is Nothing = False Then
            Select Case trvNode.ImageIndex
                Case 0
                    If trvNode.Checked Then
                        If ThisAddIn.bolTrial = True Then
                            Dim aboutDialog As New AboutBox1
                            aboutDialog.ShowDialog()
                            aboutDialog = Nothing
                        End If
                        ProcessChoice()
                    End If
                Case 3, 4
                    If ThisAddIn.bolTrial = True Then
                        Dim aboutDialog As New AboutBox1
                        aboutDialog.ShowDialog()
                        aboutDialog = Nothing
                    End If
                    ProcessChoice()
            End Select
        End If

    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim aboutDialog As New AboutBox1
        ' Replaces the dialog's default description with product information.
        aboutDialog.TextBoxDescription.Text = "Enhanced email filing for Autonomy Filesite with EM Outlook clients. For more information please contact sales@vendor.example or visit http://www.vendor.example"
        aboutDialog.ShowDialog()
        aboutDialog = Nothing
    End Sub

End Class
