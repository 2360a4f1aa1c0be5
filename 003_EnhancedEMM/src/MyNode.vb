' Serializable tree node holding display text, a tag, an image index, a checked flag and a
' tooltip, with children nested in Nodes.
Imports Microsoft.Office.Interop.Outlook

#Region "Internal Classes"

<Serializable()>
Public Class MyNode

    Property [checked]() As Boolean
    Property Text() As String
    Property ToolTipText() As String
    Property Tag() As String
    Property ImageIndex() As Integer
    Property Nodes() As List(Of MyNode)

    Public Sub New()
        ' Empty rather than Nothing, so children can be added at once; the full constructor chains
        ' here.
        _nodes = New List(Of MyNode)
    End Sub

    Public Sub New(ByVal text As String, ByVal tag As String, imageindex As Integer, [checked] As Boolean, ByVal tooltiptext As String)
        Me.New()
        _text = text
        _tag = tag
        _imageindex = imageindex
        _checked = [checked]
        _tooltiptext = tooltiptext
    End Sub

End Class

#End Region
