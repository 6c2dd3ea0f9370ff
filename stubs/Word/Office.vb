' Stand-in for Office's shared types and the add-in runtime that hosts a ribbon
' (Microsoft.Office.Core, Microsoft.Office.Tools): each ribbon control wraps an item of the host
' window's ToolStrip. Only the members the add-in calls are here.
Imports System.ComponentModel

Namespace Microsoft.Office.Core
    ''' <summary>
    ''' Empty here, whereas Office's document properties form a collection whose named entries can
    ''' be read and added.
    ''' </summary>
    Public Class DocumentProperties
    End Class

    Public Enum RibbonControlSize
        RibbonControlSizeRegular
        RibbonControlSizeLarge
    End Enum
End Namespace

Namespace Microsoft.Office.Tools
    ''' <summary>The add-in class that the host creates with a factory and the Word application.</summary>
    Public MustInherit Class AddInBase
        Protected MustOverride Function CreateRibbonObjects() As Ribbon.RibbonBase()

        Friend Function Ribbons() As Ribbon.RibbonBase()
            Return CreateRibbonObjects()
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Word
    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlId
        Public ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>A part of the ribbon, shown at once through its ToolStripItem.</summary>
    Public Class RibbonControl
        Public ReadOnly Item As ToolStripItem
        ''' <summary>
        ''' ShowImage and ControlSize are only stored and change nothing on screen; on the real
        ''' ribbon they decide whether the image shows and how large the control is drawn.
        ''' </summary>
        Public ShowImage As Boolean
        Public ControlSize As Microsoft.Office.Core.RibbonControlSize
        ''' <summary>
        ''' Every control gets a Click here, tabs, groups and separators too, each raised by its
        ''' ToolStripItem; in the real runtime only clickable controls such as buttons have one.
        ''' </summary>
        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        Friend Sub New(ByVal item As ToolStripItem)
            Me.Item = item
            AddHandler item.Click, Sub() RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub

        Public Property Name As String
            Get
                Return Item.Name
            End Get
            Set(ByVal value As String)
                Item.Name = value
            End Set
        End Property

        Public Property Label As String
            Get
                Return Item.Text
            End Get
            Set(ByVal value As String)
                Item.Text = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Item.Enabled
            End Get
            Set(ByVal value As Boolean)
                Item.Enabled = value
            End Set
        End Property

        Public Property Image As Image
            Get
                Return Item.Image
            End Get
            Set(ByVal value As Image)
                Item.Image = value
            End Set
        End Property

        ''' <summary>
        ''' These three do nothing here; the real ones suspend, resume and force the control's
        ''' layout.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly ControlId As New RibbonControlId
        Public ReadOnly Groups As New List(Of RibbonGroup)

        Friend Sub New()
            MyBase.New(New ToolStripLabel)
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
        Public ReadOnly Items As New List(Of RibbonControl)

        Friend Sub New()
            MyBase.New(New ToolStripLabel)
        End Sub
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Friend Sub New()
            MyBase.New(New ToolStripButton)
        End Sub
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonControl

        Friend Sub New()
            MyBase.New(New ToolStripButton With {.CheckOnClick = True})
        End Sub

        Public Property Checked As Boolean
            Get
                Return CType(Item, ToolStripButton).Checked
            End Get
            Set(ByVal value As Boolean)
                CType(Item, ToolStripButton).Checked = value
            End Set
        End Property
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl

        Friend Sub New()
            MyBase.New(New ToolStripSeparator)
        End Sub
    End Class

    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton
        End Function
    End Class

    Public Class RibbonBase
        Inherits Component
        Public ReadOnly Factory As RibbonFactory
        Public ReadOnly Tabs As New List(Of RibbonTab)
        Public Name As String
        Public RibbonType As String
        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

        Public Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Friend Sub OnLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    Public Class RibbonCollectionBase
        Private ReadOnly factory As RibbonFactory

        Public Sub New(ByVal factory As RibbonFactory)
            Me.factory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return factory.Ribbons.OfType(Of T)().First()
        End Function
    End Class
End Namespace
