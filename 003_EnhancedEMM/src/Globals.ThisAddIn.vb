''' <summary>
''' Holds add-in-wide objects in shared fields. The add-in instance and the Outlook factory can each
''' be assigned only once. The ribbon and form-region collections are built from them on first read.
''' Both setters must therefore run before Ribbons or FormRegions is read. The classes below wrap
''' form-region lists and look up the regions of a single Explorer or Inspector window.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")>
<System.Diagnostics.DebuggerNonUserCode()>
Friend NotInheritable Class Globals

    Private Shared _ThisAddIn As ThisAddIn
    Private Shared _factory As Microsoft.Office.Tools.Outlook.Factory
    Private Shared _ThisRibbonCollection As ThisRibbonCollection
    Private Shared _ThisFormRegionCollection As ThisFormRegionCollection

    Private Sub New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            ' A second assignment throws NotSupportedException, even with the same value, so the
            ' instance cannot be swapped later.
            If _ThisAddIn Is Nothing Then
                _ThisAddIn = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property

    Friend Shared Property Factory() As Microsoft.Office.Tools.Outlook.Factory
        Get
            Return _factory
        End Get
        Set(ByVal value As Microsoft.Office.Tools.Outlook.Factory)
            ' Ribbons reads this field, so it must be assigned before Ribbons is first read.
            If _factory Is Nothing Then
                _factory = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            ' Built once and cached; if _factory is still Nothing here, the call on it fails.
            If _ThisRibbonCollection Is Nothing Then
                _ThisRibbonCollection = New ThisRibbonCollection(_factory.GetRibbonFactory())
            End If
            Return _ThisRibbonCollection
        End Get
    End Property

    Friend Shared ReadOnly Property FormRegions() As ThisFormRegionCollection
        Get
            If _ThisFormRegionCollection Is Nothing Then
                ' Cached on first read, so it keeps the regions the add-in returned at that
                ' moment.
                _ThisFormRegionCollection = New ThisFormRegionCollection(ThisAddIn.GetFormRegions())
            End If
            Return _ThisFormRegionCollection
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerNonUserCode()>
Friend NotInheritable Class ThisFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionCollectionBase

    Public Sub New(ByVal list As System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub
    Default Friend ReadOnly Property Item(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As WindowFormRegionCollection
        Get
            ' Queries the add-in for this window's regions, cast to WindowFormRegionCollection,
            ' instead of using the list this collection holds.
            Return CType(Globals.ThisAddIn.GetFormRegions(explorer, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property
    Default Friend ReadOnly Property Item(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As WindowFormRegionCollection
        Get
            Return CType(Globals.ThisAddIn.GetFormRegions(inspector, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerNonUserCode()>
Friend NotInheritable Class WindowFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionCollectionBase

    Public Sub New(ByVal list As System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub
End Class
