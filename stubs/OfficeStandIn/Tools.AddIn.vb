' STAND-IN for the Office add-in runtime (Microsoft.Office.Tools, Microsoft.Office.Tools.Excel,
' Microsoft.Office.Core) and for Microsoft.Vbe.Interop: what Office does when it loads an add-in,
' in the order it does it, for the host program that stands in Excel's place.

Namespace Microsoft.Office.Tools

    ''' <summary>The base of an add-in's ThisAddIn. Start is what Office does on loading the add-in:
    ''' Initialize, then the ribbons (and their Load), then Startup.</summary>
    Public MustInherit Class AddInBase

        Public Event Startup As EventHandler

        Private ReadOnly appFactory As Excel.ApplicationFactory
        Private ReadOnly hostApplication As Global.Microsoft.Office.Interop.Excel.Application
        Private ribbonList As Ribbon.RibbonBase() = {}

        Protected Sub New(factory As Excel.ApplicationFactory, application As Global.Microsoft.Office.Interop.Excel.Application)
            appFactory = factory
            hostApplication = application
        End Sub

        Protected ReadOnly Property Factory As Excel.ApplicationFactory
            Get
                Return appFactory
            End Get
        End Property

        Protected ReadOnly Property HostApp As Global.Microsoft.Office.Interop.Excel.Application
            Get
                Return hostApplication
            End Get
        End Property

        ''' <summary>The ribbons the add-in made, for the host to show.</summary>
        Public ReadOnly Property Ribbons As Ribbon.RibbonBase()
            Get
                Return ribbonList
            End Get
        End Property

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Function CreateRibbonObjects() As Ribbon.RibbonBase()
            Return {}
        End Function

        Public Sub Start()
            Initialize()
            ribbonList = CreateRibbonObjects()
            For Each r In ribbonList
                r.OnLoad()
            Next
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

    End Class

    ''' <summary>Stand-in type only: the add-in declares a task pane and never shows one.</summary>
    Public Class CustomTaskPane
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    Public Class ApplicationFactory
        Private ReadOnly ribbons As New Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbons
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Core

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

End Namespace

Namespace Microsoft.Vbe.Interop

    ''' <summary>Stand-in type only: a workbook's VBA project, which the add-in reads to be sure that
    ''' code names are there (the stand-in's sheets always have one).</summary>
    Public Class VBProject
    End Class

End Namespace
