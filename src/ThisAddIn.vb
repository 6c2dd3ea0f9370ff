Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' The class Word creates when it loads the add-in, with the factory and its application. It
''' hands Word the ribbon.
''' </summary>
Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend Application As Microsoft.Office.Interop.Word.Application

    Public Sub New(ByVal factory As Microsoft.Office.Tools.Word.ApplicationFactory, ByVal application As Microsoft.Office.Interop.Word.Application)
        Me.Application = application
        Globals.ThisAddIn = Me
        Globals.Factory = factory
        Globals.Ribbons = New ThisRibbonCollection(factory.GetRibbonFactory())
    End Sub

    Protected Overrides Function CreateRibbonObjects() As RibbonBase()
        Return {New Ribbon1()}
    End Function
End Class

Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn
    Friend Shared Factory As Microsoft.Office.Tools.Word.ApplicationFactory
    Friend Shared Ribbons As ThisRibbonCollection
End Class
