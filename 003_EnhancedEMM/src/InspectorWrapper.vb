Imports Microsoft.Office.Tools
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' One per compose window: holds the window's filing pane, keeps the ribbon's Show Filing Pane
''' toggle in step with it, and drops the pane and itself when the window closes.
''' </summary>
Public Class InspectorWrapper
    Private inspector As Outlook.Inspector
    Private WithEvents taskPane As CustomTaskPane

    Public Sub New(ByVal Inspector As Outlook.Inspector)
        Me.inspector = Inspector
        AddHandler Me.inspector.Close, AddressOf InspectorWrapper_Close
        taskPane = Globals.ThisAddIn.CustomTaskPanes.Add(New TaskPaneControl(), "Filing Pane", Inspector)
    End Sub

    Private Sub TaskPane_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles taskPane.VisibleChanged
        Dim ribbon As EnhancedEMMRibbon = Globals.Ribbons.EnhancedEMMRibbon
        If ribbon IsNot Nothing AndAlso ribbon.Context Is inspector Then
            ribbon.ToggleButton1.Checked = taskPane.Visible
        End If
    End Sub

    Private Sub InspectorWrapper_Close()
        If taskPane IsNot Nothing Then
            Globals.ThisAddIn.CustomTaskPanes.Remove(taskPane)
        End If
        taskPane = Nothing
        Globals.ThisAddIn.InspectorWrappers.Remove(inspector)
        RemoveHandler inspector.Close, AddressOf InspectorWrapper_Close
        inspector = Nothing
    End Sub

    Public ReadOnly Property CustomTaskPane() As CustomTaskPane
        Get
            Return taskPane
        End Get
    End Property
End Class
