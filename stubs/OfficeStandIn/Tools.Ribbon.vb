' STAND-IN for the Office ribbon runtime (Microsoft.Office.Tools.Ribbon): it builds the controls the
' designer code asks for and keeps their Label, Image, Enabled and ScreenTip; the host shows them
' and raises a button's Click with PerformClick.
Imports System.ComponentModel

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Makes the ribbon's controls and keeps every ribbon built on it.</summary>
    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonButtonGroup() As RibbonButtonGroup
            Return New RibbonButtonGroup()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function

        Public Function CreateRibbonLabel() As RibbonLabel
            Return New RibbonLabel()
        End Function
    End Class

    Public MustInherit Class RibbonComponent
        Inherits Component

        Public Property Name As String

        Public ReadOnly Property Parent As RibbonComponent
            Get
                Return Nothing
            End Get
        End Property

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(Optional performLayout As Boolean = True)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent

        Public Property Label As String
        Public Property Enabled As Boolean = True
    End Class

    Public Class RibbonTab
        Inherits RibbonControl

        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButtonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonLabel
        Inherits RibbonControl
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        Public Property Image As Image
        Public Property ScreenTip As String
        Public Property ShowImage As Boolean
        Public Property ShowLabel As Boolean = True
        Public Property ControlSize As Global.Microsoft.Office.Core.RibbonControlSize

        ''' <summary>What Office does when the user clicks the button; a disabled button takes no click.</summary>
        Public Sub PerformClick()
            If Enabled Then RaiseEvent Click(Me, New RibbonControlEventArgs())
        End Sub
    End Class

    ''' <summary>The base of a ribbon: its tabs, made through the factory it is built on.</summary>
    Public MustInherit Class RibbonBase
        Inherits RibbonComponent

        Public Event Load(sender As Object, e As RibbonUIEventArgs)

        Private ReadOnly ribbonFactory As RibbonFactory

        Protected Sub New(factory As RibbonFactory)
            ribbonFactory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
            Get
                Return ribbonFactory
            End Get
        End Property

        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        Friend Sub OnLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub
    End Class

    ''' <summary>An add-in's Globals.Ribbons: finds each ribbon built on the factory by its type.</summary>
    Public MustInherit Class RibbonCollectionBase
        Private ReadOnly ribbonFactory As RibbonFactory

        Protected Sub New(factory As RibbonFactory)
            ribbonFactory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return ribbonFactory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

End Namespace
