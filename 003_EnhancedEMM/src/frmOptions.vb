''' <summary>
''' Dialog form that keeps a list of addresses or domains in lbxAddress, which a right-click context
''' menu lets the user add to, edit and delete by typing. Entries can also be copied from the
''' selected items of lbxCurrent, either whole or as the part after "@". Before adding, each entry
''' is checked against the list case-insensitively under the current culture, so no duplicate is
''' added. OK and Cancel set bCanceled and hide the form rather than closing it, so the caller can
''' read the flag and the list afterwards. Exceptions in the list handlers are written to
''' ThisAddIn.WriteLog instead of propagating.
''' </summary>
Public Class frmOptions
    ''' <summary>
    ''' Last pointer position over lbxAddress, updated on every MouseMove and read by MouseDown to
    ''' place the context menu.
    ''' </summary>
    Dim x1 As Single
    Dim y1 As Single
    ''' <summary>
    ''' False after OK and True after Cancel; it keeps the Boolean default of False until either
    ''' button is clicked.
    ''' </summary>
    Public bCanceled As Boolean

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        bCanceled = False
        ' Hiding keeps the form and its list alive for the caller to inspect.
        Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bCanceled = True
        Hide()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub lbxAddress_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxAddress.MouseUp

    End Sub

    Private Sub lbxAddress_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxAddress.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Right-clicking selects the item under the pointer so Edit and Delete act on it;
            ' clicking empty space keeps the previous selection.
            Dim index As Integer = lbxAddress.IndexFromPoint(e.X, e.Y)
            If index <> ListBox.NoMatches Then
                lbxAddress.SelectedIndex = index
            End If
            ' The menu appears at the coordinates recorded by the last MouseMove, relative to
            ' lbxAddress.
            ctxmAddress.Show(lbxAddress, New Point(CInt(x1), CInt(y1)))
        End If
    End Sub

    Private Sub lbxAddress_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbxAddress.MouseMove
        x1 = e.X
        y1 = e.Y
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        Dim s As String = ""
        Dim bFound As Boolean = False
        Try
            s = InputBox("Enter address or domain name", "Add new address or domain")
            ' InputBox returns an empty string on Cancel too, so cancelling adds nothing.
            If s <> "" Then
                For i As Integer = 0 To lbxAddress.Items.Count - 1
                    ' Case-insensitive match, so "Example.com" and "example.com" count as the same
                    ' entry.
                    If lbxAddress.Items(i).ToString.Equals(s, StringComparison.CurrentCultureIgnoreCase) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    lbxAddress.Items.Add(s)
                End If
            End If
        Catch ex As Exception
            ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        Dim s As String = ""
        Try
            If Not lbxAddress.SelectedItem Is Nothing Then
                s = lbxAddress.SelectedItem.ToString
                s = InputBox("Edit address", "Edit", s)
                ' An empty result, including a cancelled box, keeps the old text; otherwise the
                ' item is replaced in place at its index.
                If s <> "" Then
                    lbxAddress.Items(lbxAddress.SelectedIndex) = s
                End If
            End If
        Catch ex As Exception
            ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim s As String

        Try
            If Not lbxAddress.SelectedItem Is Nothing Then
                s = lbxAddress.SelectedItem.ToString
                If MsgBox("Delete entry " & s & "?", vbYesNo, "Delete address") = vbYes Then
                    lbxAddress.Items.Remove(lbxAddress.SelectedItem)
                End If
            End If
        Catch ex As Exception
            ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
    End Sub

    Private Sub btnAddAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAddress.Click
        Dim bFound As Boolean = False
        Try
            For i As Integer = 0 To lbxCurrent.SelectedItems.Count - 1
                ' Reset for each selected item so one match does not block later ones.
                bFound = False
                For j As Integer = 0 To lbxAddress.Items.Count - 1
                    If lbxCurrent.SelectedItems(i).ToString.Equals(lbxAddress.Items(j).ToString, StringComparison.CurrentCultureIgnoreCase) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound And lbxCurrent.SelectedItems(i).ToString <> "" Then
                    lbxAddress.Items.Add(lbxCurrent.SelectedItems(i).ToString)
                End If
            Next
        Catch ex As Exception
            ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
    End Sub

    Private Sub btnAddDomain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDomain.Click
        Dim bFound As Boolean = False
        Dim sDomain As String = ""
        Try
            For i As Integer = 0 To lbxCurrent.SelectedItems.Count - 1
                bFound = False
                If InStr(lbxCurrent.SelectedItems(i).ToString, "@", CompareMethod.Text) > 0 Then
                    sDomain = Mid(lbxCurrent.SelectedItems(i).ToString, InStr(lbxCurrent.SelectedItems(i).ToString, "@", CompareMethod.Text) + 1)
                Else
                    ' Items without "@" give an empty domain, which the check below skips.
                    sDomain = ""
                End If
                For j As Integer = 0 To lbxAddress.Items.Count - 1
                    If sDomain.Equals(lbxAddress.Items(j).ToString, StringComparison.CurrentCultureIgnoreCase) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound And sDomain <> "" Then
                    lbxAddress.Items.Add(sDomain)
                End If
            Next
        Catch ex As Exception
            ThisAddIn.WriteLog(ex.StackTrace & ": " & ex.Message)
        End Try
    End Sub
End Class
