''' <summary>
''' The about box: product name, version and a description that callers may replace, such as the
''' trial notice. OK closes it.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The description box is multiline, read-only and scrolls vertically, so a long replacement
    ''' text fits inside the fixed-size dialog.
    ''' </summary>
    Friend WithEvents TextBoxDescription As TextBox
    Friend WithEvents LabelProductName As Label
    Friend WithEvents LabelVersion As Label
    Friend WithEvents OKButton As Button

    Public Sub New()
        Me.LabelProductName = New Label With {.Location = New Point(12, 12), .Size = New Size(360, 20), .Name = "LabelProductName"}
        Me.LabelVersion = New Label With {.Location = New Point(12, 36), .Size = New Size(360, 20), .Name = "LabelVersion"}
        Me.TextBoxDescription = New TextBox With {.Location = New Point(12, 62), .Size = New Size(360, 110), .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Name = "TextBoxDescription"}
        Me.OKButton = New Button With {.Location = New Point(297, 182), .Size = New Size(75, 25), .Text = "&OK", .DialogResult = DialogResult.OK, .Name = "OKButton"}
        Me.Controls.AddRange(New Control() {Me.LabelProductName, Me.LabelVersion, Me.TextBoxDescription, Me.OKButton})
        ' OK is both the accept and the cancel button, so Enter and Esc both press it and end the
        ' dialog with DialogResult.OK.
        Me.AcceptButton = Me.OKButton
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New Size(384, 219)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "AboutBox1"
        ' Title, product name, version and default description come from the assembly attributes
        ' through My.Application.Info, so they change with the project settings and not with this
        ' form.
        Me.Text = "About " & My.Application.Info.Title
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub
End Class
