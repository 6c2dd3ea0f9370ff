' Stand-in for Word as the host program: loads the add-in, raises its ribbons' Load and shows one
' window with the ribbon as a ToolStrip and the active document as read-only text.
' Start: Word.exe <add-in dll> [document.txt], from the add-in's build folder.
Imports System.Reflection
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Word = Microsoft.Office.Interop.Word

Public Class Host
    Inherits Form
    Private ReadOnly app As Word.Application
    Private ReadOnly view As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both}

    Public Shared Sub Main(ByVal args As String())
        Dim app As New Word.Application
        If args.Length > 1 Then app.Documents.Open(args(1)) Else app.Documents.Add()
        System.Windows.Forms.Application.Run(New Host(app, Start(Assembly.LoadFrom(args(0)), app)))
    End Sub

    ''' <summary>Creates the add-in's class with the factory and the application and raises each ribbon's Load.</summary>
    Public Shared Function Start(ByVal addIn As Assembly, ByVal app As Word.Application) As RibbonBase()
        Dim addInType = addIn.GetTypes().First(Function(t) t.IsSubclassOf(GetType(AddInBase)))
        Dim created = CType(Activator.CreateInstance(addInType, New Microsoft.Office.Tools.Word.ApplicationFactory, app), AddInBase).Ribbons()
        For Each loaded As RibbonBase In created
            loaded.OnLoad()
        Next
        Return created
    End Function

    Private Sub New(ByVal app As Word.Application, ByVal ribbons As RibbonBase())
        Me.app = app
        Dim strip As New ToolStrip
        For Each ribbonTab As RibbonTab In ribbons.SelectMany(Function(r) r.Tabs)
            strip.Items.Add(ribbonTab.Item)
            For Each group As RibbonGroup In ribbonTab.Groups
                strip.Items.Add(group.Item)
                For Each control As RibbonControl In group.Items
                    strip.Items.Add(control.Item)
                    AddHandler control.Click, AddressOf ShowDocument
                Next
            Next
        Next
        Controls.Add(view)
        Controls.Add(strip)
        Size = New Size(800, 600)
        ShowDocument()
    End Sub

    Private Sub ShowDocument()
        Dim doc = app.ActiveDocument
        Text = doc.Name
        view.Text = String.Concat(doc.Range().Text.Select(Function(c) Displayed(doc, c))).Replace(vbCr, vbCrLf)
    End Sub

    Private Shared Function Displayed(ByVal doc As Word.Document, ByVal c As Char) As String
        If c = vbFormFeed Then Return "----- page break -----"
        Dim table = doc.TableAt(c)
        If table Is Nothing Then Return c
        Return String.Join(vbCr, Enumerable.Range(1, table.Rows.Count).Select(Function(r) "| " & String.Join(" | ", Enumerable.Range(1, table.Columns.Count).Select(Function(col) table.Cell(r, col).Range().Text)) & " |"))
    End Function
End Class
