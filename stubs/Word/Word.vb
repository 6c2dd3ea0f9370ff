' Stand-in for Word's object model (Microsoft.Office.Interop.Word): no Word runs on these machines.
' A document is plain text, one paragraph a line; each table stands in it as one marker character
' and keeps its cells' texts apart. Only the members the add-in calls are here.
Namespace Microsoft.Office.Interop.Word

    Public Enum WdRecoveryType
        wdPasteDefault = 0
    End Enum

    Public Enum WdBreakType
        wdPageBreak = 7
    End Enum

    Public Enum WdFindWrap
        wdFindStop = 0
    End Enum

    Public Enum WdReplace
        wdReplaceNone = 0
        wdReplaceOne = 1
    End Enum

    Public Class Application
        Public ActiveDocument As Document
        Public ReadOnly Documents As New Documents With {.Application = Me}
        ' What Range.Copy put on the clipboard: its text and the tables in it.
        Friend Clipboard As Document
    End Class

    ''' <summary>
    ''' Documents is a List here, so it is indexed from 0, while Word's collections count from 1.
    ''' </summary>
    Public Class Documents
        Inherits List(Of Document)
        Friend Application As Application
        Private added As Integer

        Public Overloads Function Add() As Document
            added += 1
            Return Open("Document" & added, "")
        End Function

        ''' <summary>Opens a document file: lines that start with "|" form a table, cells between the bars.</summary>
        Public Function Open(ByVal FileName As String) As Document
            Return Open(IO.Path.GetFileName(FileName), IO.File.ReadAllText(FileName))
        End Function

        Private Function Open(ByVal name As String, ByVal text As String) As Document
            Dim doc As New Document With {.Name = name, .Application = Application}
            Dim paragraphs As New List(Of String)
            Dim rows As New List(Of String())
            For Each line In text.Replace(vbCrLf, vbLf).Split(vbLf(0))
                If line.StartsWith("|") Then
                    rows.Add(line.Trim().Trim("|"c).Split("|"c))
                    Continue For
                End If
                If rows.Count > 0 Then paragraphs.Add(doc.AddTable(New Table(rows)))
                rows = New List(Of String())
                paragraphs.Add(line)
            Next
            If rows.Count > 0 Then paragraphs.Add(doc.AddTable(New Table(rows)))
            doc.Text = String.Join(vbCr, paragraphs).TrimEnd(vbCr(0))
            MyBase.Add(doc)
            Application.ActiveDocument = doc
            Return doc
        End Function
    End Class

    ''' <summary>Text whose ranges follow its edits: a document's body or a table cell.</summary>
    Public Class Story
        Friend Text As String = ""
        Friend ReadOnly Ranges As New List(Of Range)

        Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Range
            Return New Range(Me, If(Start, 0), If([End], Text.Length))
        End Function

        ''' <summary>Replaces [a, b) with s; positions at or after b shift, positions up to a stay.</summary>
        Friend Sub Edit(ByVal a As Integer, ByVal b As Integer, ByVal s As String)
            Text = Text.Substring(0, a) & s & Text.Substring(b)
            For Each r In Ranges
                r.Start = Moved(r.Start, a, b, s.Length)
                r.End = Moved(r.End, a, b, s.Length)
            Next
        End Sub

        Private Shared Function Moved(ByVal p As Integer, ByVal a As Integer, ByVal b As Integer, ByVal n As Integer) As Integer
            If p <= a Then Return p
            If p >= b Then Return p + n - (b - a)
            Return Math.Min(p, a + n)
        End Function
    End Class

    Public Class Document
        Inherits Story
        Public Name As String
        Public Application As Application
        Public ReadOnly CustomDocumentProperties As New Microsoft.Office.Core.DocumentProperties
        Private Shared lastMarker As Integer = &HE000
        Private ReadOnly markers As New Dictionary(Of Char, Table)

        Friend Function AddTable(ByVal table As Table) As Char
            lastMarker += 1
            markers(ChrW(lastMarker)) = table
            Return ChrW(lastMarker)
        End Function

        ''' <summary>Returns text of source with a copy of each of its tables, now held by this document.</summary>
        Friend Function Take(ByVal source As Document, ByVal text As String) As String
            Return String.Concat(text.Select(Function(c) If(source.markers.ContainsKey(c), AddTable(source.markers(c).Copy()), c)))
        End Function

        Public ReadOnly Property Tables As Tables
            Get
                Dim found As New Tables
                found.AddRange(From c In Text Where markers.ContainsKey(c) Select markers(c))
                Return found
            End Get
        End Property

        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                Return New Paragraphs With {.Document = Me}
            End Get
        End Property

        Friend Function TableAt(ByVal c As Char) As Table
            Return If(markers.ContainsKey(c), markers(c), Nothing)
        End Function
    End Class

    Public Class Paragraphs
        Friend Document As Document

        ''' <summary>Appends a paragraph; its range is collapsed at the new end.</summary>
        Public Function Add() As Paragraph
            If Document.Text <> "" Then Document.Edit(Document.Text.Length, Document.Text.Length, vbCr)
            Return New Paragraph With {.Range = Document.Range(Document.Text.Length)}
        End Function
    End Class

    Public Class Paragraph
        Public Property Range As Range
    End Class

    Public Class Range
        Public Start As Integer
        Public [End] As Integer
        ''' <summary>
        ''' Font is a plain field left Nothing, while Word's Range.Font always returns a Font
        ''' object.
        ''' </summary>
        Public Font As Font
        Private ReadOnly story As Story

        Friend Sub New(ByVal story As Story, ByVal start As Integer, ByVal [end] As Integer)
            Me.story = story
            Me.Start = start
            Me.End = [end]
            story.Ranges.Add(Me)
        End Sub

        Public Property Text As String
            Get
                Return story.Text.Substring(Start, [End] - Start)
            End Get
            Set(ByVal value As String)
                story.Edit(Start, [End], value)
            End Set
        End Property

        Public ReadOnly Property Duplicate As Range
            Get
                Return New Range(story, Start, [End])
            End Get
        End Property

        Public ReadOnly Property Find As Find
            Get
                Return New Find With {.Range = Me}
            End Get
        End Property

        ''' <summary>
        ''' Copy fills only the application's Clipboard field, never the Windows clipboard that
        ''' Word's Range.Copy uses, so nothing copied here can be pasted outside this process.
        ''' </summary>
        Public Sub Copy()
            Dim doc As Document = story
            doc.Application.Clipboard = New Document
            doc.Application.Clipboard.Text = doc.Application.Clipboard.Take(doc, Text)
        End Sub

        ''' <summary>Inserts what was copied at Start; a collapsed range stays before it.</summary>
        Public Sub PasteAndFormat(ByVal Type As WdRecoveryType)
            ' The Type argument is ignored; Word pastes in the format it names.
            Dim doc As Document = story
            story.Edit(Start, Start, doc.Take(doc.Application.Clipboard, doc.Application.Clipboard.Text))
        End Sub

        Public Sub InsertBreak(ByVal Type As WdBreakType)
            story.Edit(Start, [End], vbFormFeed)
        End Sub
    End Class

    Public Class Find
        Friend Range As Range

        ''' <summary>Shrinks the range to the first match inside it; with wdReplaceOne the match is replaced.</summary>
        Public Function Execute(ByVal FindText As String, ByVal ReplaceWith As String, ByVal MatchCase As Boolean,
                                ByVal MatchWildcards As Boolean, ByVal Forward As Boolean, ByVal Wrap As WdFindWrap,
                                Optional ByVal Replace As WdReplace = WdReplace.wdReplaceNone) As Boolean
            ' Only plain text is sought, forward and within the range: MatchWildcards, Forward and
            ' Wrap are ignored, whereas Word reads wildcard patterns when MatchWildcards is True.
            Dim i = Range.Text.IndexOf(FindText, If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Return False
            Range.Start += i
            Range.End = Range.Start + FindText.Length
            If Replace = WdReplace.wdReplaceOne Then Range.Text = ReplaceWith
            Return True
        End Function
    End Class

    Public Class Font
    End Class

    Public Class Tables
        Inherits List(Of Table)

        Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Table
            Get
                Return MyBase.Item(index - 1)
            End Get
        End Property
    End Class

    Public Class Table
        Friend ReadOnly Cells As Story(,)

        Friend Sub New(ByVal rows As List(Of String()))
            Cells = New Story(rows.Count - 1, rows(0).Length - 1) {}
            For r = 0 To rows.Count - 1
                For c = 0 To rows(0).Length - 1
                    Cells(r, c) = New Story With {.Text = rows(r)(c).Trim()}
                Next
            Next
        End Sub

        Public ReadOnly Property Rows As Rows
            Get
                Return New Rows With {.Count = Cells.GetLength(0)}
            End Get
        End Property

        Public ReadOnly Property Columns As Columns
            Get
                Return New Columns With {.Count = Cells.GetLength(1)}
            End Get
        End Property

        ''' <summary>
        ''' A cell's text carries no end-of-cell mark here, while in Word a cell's Range.Text ends
        ''' with a carriage return and Chr(7).
        ''' </summary>
        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Story
            Return Cells(Row - 1, Column - 1)
        End Function

        Friend Function Copy() As Table
            Return New Table(Enumerable.Range(0, Rows.Count).Select(Function(r) Enumerable.Range(0, Columns.Count).Select(Function(c) Cells(r, c).Text).ToArray()).ToList())
        End Function
    End Class

    Public Class Rows
        Public Count As Integer
    End Class

    Public Class Columns
        Public Count As Integer
    End Class
End Namespace
