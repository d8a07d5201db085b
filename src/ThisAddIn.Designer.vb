''' <summary>
''' The add-in's start: the host (in Excel's place) creates ThisAddIn with its application and
''' factory, and Start fills Globals, builds Ribbon1 and raises Startup.
''' </summary>
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(ByVal factory As Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal application As Microsoft.Office.Interop.Excel.Application)
        MyBase.New(factory, application)
    End Sub

    Protected Overrides Sub Initialize()
        Globals.ThisAddIn = Me
        Globals.Factory = Me.Factory
        Me.Application = Me.HostApp
        Globals.Ribbons = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
    End Sub

    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return New Microsoft.Office.Tools.Ribbon.RibbonBase() {New Ribbon1()}
    End Function

End Class

Friend NotInheritable Class Globals

    Private Sub New()
    End Sub

    Friend Shared Property ThisAddIn As ThisAddIn

    Friend Shared Property Factory As Microsoft.Office.Tools.Excel.ApplicationFactory

    Friend Shared Property Ribbons As ThisRibbonCollection

End Class
