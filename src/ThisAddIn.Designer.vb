''' <summary>
''' The part of ThisAddIn that the runtime uses: the host objects, the ribbon and Globals.
''' </summary>
Partial Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Microsoft.Office.Interop.Word.Application
    Friend CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection

    Public Sub New(ByVal factory As Microsoft.Office.Tools.Word.Factory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider)
        Globals.Factory = factory
    End Sub

    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Application = GetHostItem(Of Microsoft.Office.Interop.Word.Application)()
        CustomTaskPanes = GetHostItem(Of Microsoft.Office.Tools.CustomTaskPaneCollection)()
        Globals.ThisAddIn = Me
    End Sub

    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Dim ribbons As Microsoft.Office.Tools.Ribbon.RibbonBase() = {New RibbonW_RepPro()}
        Globals.Ribbons = New ThisRibbonCollection(ribbons)
        Return ribbons
    End Function
End Class

Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn
    Friend Shared Factory As Microsoft.Office.Tools.Word.Factory
    Friend Shared Ribbons As ThisRibbonCollection
End Class

Partial Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    Friend Sub New(ByVal ribbons As Microsoft.Office.Tools.Ribbon.RibbonBase())
        MyBase.New(ribbons)
    End Sub
End Class
