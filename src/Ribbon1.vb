' Merges CRM records into Word: the user logs in, ticks records in the module dialog, then Create
' Doc builds a new document from the active one with one filled-in copy per record. Button3_Click
' drives the run. It calls getUserFromTree to turn the ticked tree nodes into XML nodes and
' resolve id-like values to labels. It then pastes the clipboard copy of the source and calls
' getSubstitutes on each pasted area or table cell. In letter mode it finally calls
' updateDocumentRel. listOfReplaces and resolvedRefList are shared state, filled by
' getUserFromTree, which must run before the paste loop and updateDocumentRel.
Imports System
Imports System.Xml
Imports System.Text
Imports System.Collections.Generic
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Public Class Ribbon1
    Public WS As New CRMWebservice
    ''' <summary>
    ''' Button2 and Button3 do nothing while this is False.
    ''' </summary>
    Public connected As Boolean = False
    ' One XmlNode per ticked record, with a child element per field named by the field.
    Public listOfReplaces As New List(Of XmlNode)
    ' Each record id among the values of listOfReplaces -> the label of that record.
    Public resolvedRefList As New Dictionary(Of String, String)
    ' Kept while Word runs, so the ticks stay for Create Doc.
    Private moduleDialog As New ModuleForm

    ''' <summary>
    ''' Sets the captions of the ribbon controls from the translation table at load.
    ''' </summary>
    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load
        Button1.Label = Utils.Translation.GetString("Ribbon1_Button1_label")
        Button2.Label = Utils.Translation.GetString("Ribbon1_Button2_label")
        Button3.Label = Utils.Translation.GetString("Ribbon1_Button3_label")
        ToggleButton1.Label = Utils.Translation.GetString("Ribbon1_Toggle1_label")
        Tab1.Label = Utils.Translation.GetString("Ribbon1_Tab1_label")
    End Sub

    ''' <summary>
    ''' Opens the login form modally.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs) Handles Button1.Click
        Dim frm As LoginForm1
        frm = New LoginForm1
        frm.ShowDialog()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs) Handles Button2.Click
        If connected Then
            chooseModule()
        End If
    End Sub
    ''' <summary>
    ''' Create Doc. With the toggle off, it makes one copy of the source per record, separated by
    ''' page breaks. With it on, it fills one table cell per record.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RibbonControlEventArgs) Handles Button3.Click
        Dim fProgress As New Progress
        Try
            If connected Then
                Dim wApp As Word.Application = Globals.ThisAddIn.Application
                Dim wDocSource As Word.Document = wApp.ActiveDocument

                ' Table mode reads cells through wDocTarget.Tables, so a source without any table
                ' is refused before work starts.
                If ToggleButton1.Checked And wDocSource.Tables.Count = 0 Then
                    Throw New Exception(Utils.Translation.GetString("Progress_Table"))
                End If

                Dim result As Boolean = getUserFromTree()

                If result Then
                    Dim usersCount As Integer = listOfReplaces.Count
                    If usersCount > 0 Then
                        Dim wDocTarget As Word.Document = wApp.Documents.Add()
                        fProgress.ProgressBar1.Maximum = listOfReplaces.Count
                        fProgress.ProgressBar1.Value = 0
                        fProgress.Show()
                        ' The counter is 1-based. It picks the first record for the one-time table
                        ' paste and the last record to skip its page break.
                        Dim userNum As Integer = 1
                        'copy source Document
                        wDocSource.Range().Copy()
                        'set current position
                        Dim usersPerPage As Integer = 0
                        ' Cursor over the target's tables for table mode. It advances one cell per
                        ' record.
                        Dim curTable As Integer = 1
                        Dim curRow As Integer = 1
                        Dim curColumn As Integer = 1
                        Dim start As Integer = wDocTarget.Range().Start
                        Dim [end] As Integer = wDocTarget.Range().End

                        For Each node As XmlNode In listOfReplaces
                            fProgress.lAction.Text = Utils.Translation.GetString("Progress_CreateDocs") & " " & userNum & " " & Utils.Translation.GetString("Progress_CreateDocs2") & " " & usersCount
                            ' Pumps messages so the progress form repaints and its cancel can set
                            ' userCanceled.
                            System.Threading.Thread.Sleep(0)
                            System.Windows.Forms.Application.DoEvents()

                            If Not ToggleButton1.Checked Then
                                'normal paste  
                                Dim rng As Word.Range = wDocTarget.Paragraphs.Add().Range()
                                rng.PasteAndFormat(Word.WdRecoveryType.wdPasteDefault)
                                ' LastPasteRange runs from rng.End to the document end, so
                                ' getSubstitutes works only inside that span.
                                start = rng.End
                                [end] = wDocTarget.Range().End

                                Dim LastPasteRange As Word.Range = wDocTarget.Range(Start:=start, [End]:=[end])
                                ' The empty message makes the Catch below stay silent, because
                                ' getSubstitutes has already shown its own message box.
                                If Not getSubstitutes(LastPasteRange, node, resolvedRefList, fProgress) Then
                                    Throw New Exception("")
                                End If

                                Dim rng3 As Word.Paragraph = wDocTarget.Paragraphs.Add()
                                ' A page break follows every record except the last, so the
                                ' document does not end on a blank page.
                                If Not userNum = listOfReplaces.Count Then
                                    rng3.Range.InsertBreak(Word.WdBreakType.wdPageBreak)
                                End If
                            Else
                                ' The first record pastes the layout once, plus pagecount more
                                ' copies. For a 3×2 table and 14 records, usersPerPage = 6 and
                                ' Floor(14/6) = 2, giving 3 copies with 18 cells.
                                If userNum = 1 Then
                                    'Cells of 1 Table can only be filled after each other
                                    Dim rng As Word.Paragraph = wDocTarget.Paragraphs.Add()
                                    rng.Range.PasteAndFormat(Word.WdRecoveryType.wdPasteDefault)
                                    'put in the other tables
                                    Dim table As Word.Table = wDocTarget.Tables(curTable)
                                    Dim tableSizeRows As Integer = table.Rows.Count
                                    Dim tableSizeCols As Integer = table.Columns.Count
                                    'maxusers per page
                                    usersPerPage = tableSizeRows * tableSizeCols
                                    'paste in pages
                                    Dim pagecount As Integer = Math.Floor(listOfReplaces.Count / usersPerPage)
                                    For i As Integer = 1 To pagecount
                                        Dim rng2 As Word.Paragraph = wDocTarget.Paragraphs.Add()
                                        rng2.Range.PasteAndFormat(Word.WdRecoveryType.wdPasteDefault)
                                    Next
                                End If

                                ' Cells fill column by column, then move to the next table. For a
                                ' 3×2 table the order is (1,1), (2,1), (3,1), (1,2), (2,2), (3,2),
                                ' then table 2 starts at (1,1).
                                Dim table2 As Word.Table = wDocTarget.Tables(curTable)
                                Dim cellRange As Word.Range = table2.Cell(curRow, curColumn).Range
                                If Not getSubstitutes(cellRange, node, resolvedRefList, fProgress) Then
                                    Throw New Exception("")
                                End If

                                If curRow = table2.Rows.Count Then
                                    ' Set to 0 because the increment below brings it to row 1 of
                                    ' the next column.
                                    curRow = 0
                                    curColumn += 1
                                End If
                                If curColumn > table2.Columns.Count Then
                                    curColumn = 1
                                    curTable += 1
                                End If
                                curRow += 1
                            End If
                            fProgress.ProgressBar1.Value += 1
                            userNum += 1
                            If fProgress.userCanceled Then
                                Throw New Exception(Utils.Translation.GetString("Progress_Canceled"))
                            End If
                        Next
                        fProgress.Close()

                        ' The CRM Documents record is created only for letters, not for table
                        ' mode.
                        If Not ToggleButton1.Checked Then
                            'letter relations
                            updateDocumentRel(wDocSource)
                        End If

                        'message box to Word Document
                        MsgBox(Utils.Translation.GetString("Ribbon1_lettercomplet_content"), MsgBoxStyle.Exclamation, Utils.Translation.GetString("Ribbon1_lettercomplet_header"))

                    End If
                End If
            End If
        Catch ex As Exception
            ' An empty message means the failure was already reported.
            If Not ex.Message = "" Then
                MsgBox("NewDoc: " & ex.Message, MsgBoxStyle.Critical, Utils.Translation.GetString("Header"))
            End If
        Finally
            ' The clipboard still holds the whole source from Range().Copy, so it is cleared on
            ' every exit path.
            fProgress.Close()
            System.Windows.Forms.Clipboard.Clear()
        End Try
    End Sub

    Public Sub chooseModule()
        ' Modal. Create Doc later reads the ticks from its TreeView1.
        moduleDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reads the ticked records of the module dialog into listOfReplaces and resolves the record
    ''' ids among their values. Returns False after a message when a CRM call fails.
    ''' </summary>
    Public Function getUserFromTree() As Boolean
        Try
            ' Both collections are rebuilt on each call, so records from an earlier run are not
            ' merged again.
            listOfReplaces = New List(Of XmlNode)
            resolvedRefList = New Dictionary(Of String, String)
            For Each node As TreeNode In moduleDialog.TreeView1.Nodes
                If node.Checked Then
                    Dim record As JObject = node.Tag
                    ' The record JSON becomes XML under a root named "record". Each JSON property
                    ' becomes a child element, which getSubstitutes finds by XPath.
                    listOfReplaces.Add(JsonConvert.DeserializeXmlNode(record.ToString(), "record").DocumentElement)
                    For Each field As JProperty In record.Properties()
                        Dim value As String = field.Value.ToString()
                        ' Values shaped like digits, "x", digits (e.g. "12x5") are treated as
                        ' record ids. Each distinct id costs one Retrieve and one GetLabel call.
                        If Regex.IsMatch(value, "^\d+x\d+$") And Not resolvedRefList.ContainsKey(value) Then
                            resolvedRefList(value) = WS.GetLabel(WS.Retrieve(value))
                        End If
                    Next
                End If
            Next
            Return True
        Catch ex As Exception
            MsgBox("getUserFromTree: " & ex.Message, MsgBoxStyle.Critical, Utils.Translation.GetString("Header"))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records the letter in the CRM: a Documents record titled with the document's name, assigned
    ''' to the logged-in user, related to every merged record.
    ''' </summary>
    Public Sub updateDocumentRel(ByVal doc As Word.Document)
        ' The id of the created Documents record, taken from the returned JObject, becomes the
        ' target of every relation below.
        Dim letter As JObject = WS.Create("Documents", New JObject From {{"title", doc.Name}, {"assigned_user_id", WS.userId}})
        For Each node As XmlNode In listOfReplaces
            ' Each node needs an "id" child. Without one, SelectSingleNode gives Nothing and the
            ' exception reaches the Catch in Button3_Click.
            WS.AddRelated(node.SelectSingleNode("id").InnerText, letter("id"))
        Next
    End Sub

    ''' <summary>
    ''' Replaces each [QUASARIX-field] tag in range with the matching child of node. Returns False
    ''' after showing its own message box.
    ''' </summary>
    Private Function getSubstitutes(ByRef range As Word.Range, ByVal node As XmlNode, ByVal replaces As Dictionary(Of String, String), ByRef fProgress As Progress) As Boolean
        Try

            ' Matches from "[QUASARIX-" up to the first closing bracket.
            Dim re As New Regex("\[QUASARIX-[^\]]*\]")
            ' Matches are taken once from the text before any replacement. Each match then drives
            ' one Find, so tags that occur twice are replaced one at a time.
            Dim matchResults As Match = re.Match(range.Text)
            ' A successful Find.Execute shrinks range to the found text, so this copy is used to
            ' restore the full range after each replacement.
            Dim doc_range_Start As Word.Range = range.Duplicate()
            While matchResults.Success
                System.Threading.Thread.Sleep(0)
                System.Windows.Forms.Application.DoEvents()

                Dim SearchText As String = matchResults.Value
                Dim RplcText As String = ""

                Dim value As String = SearchText.Replace("[QUASARIX-", "")
                ' The tag name is lowercased and used as an XPath relative to node, so
                ' "[QUASARIX-Name]" looks up "name".
                value = value.ToLower.Replace("]", "")
                ' If the record has no such field, RplcText stays empty and the tag is simply
                ' removed.
                If Not node.SelectSingleNode(value) Is Nothing Then
                    RplcText = node.SelectSingleNode(value).InnerText
                    If Not RplcText = "" Then
                        ' A field holding a resolved id is shown as its label, e.g. "12x5" becomes
                        ' the label stored by getUserFromTree.
                        If replaces.ContainsKey(RplcText) Then
                            RplcText = replaces(RplcText)
                        End If
                    End If
                End If

                Try
                    With range.Find
                        ' wdReplaceOne with wdFindStop replaces only the first remaining
                        ' occurrence inside range.
                        .Execute(FindText:=SearchText, ReplaceWith:=RplcText, _
                                 MatchCase:=True, MatchWildcards:=False, _
                                 Forward:=True, Wrap:=Word.WdFindWrap.wdFindStop, Replace:=Word.WdReplace.wdReplaceOne)
                    End With
                Catch ex As Exception
                    'preseve original style formatting
                    Dim fnt As Font = range.Font
                    ' The fallback String.Replace replaces every occurrence of the tag in the
                    ' range text at once. Later matches for the same tag then find nothing to
                    ' replace.
                    range.Text = range.Text.Replace(SearchText, RplcText)
                    range.Font = fnt
                End Try

                range = doc_range_Start.Duplicate()
                matchResults = matchResults.NextMatch()
                ' The cancel is checked per tag, so a long document stops without waiting for the
                ' record to finish.
                If fProgress.userCanceled Then
                    Throw New Exception(Utils.Translation.GetString("Progress_Canceled"))
                End If
            End While
            getSubstitutes = True
        Catch ex As Exception
            MsgBox("getSubstitutes: " & ex.Message, MsgBoxStyle.Critical, Utils.Translation.GetString("Header"))
            Return False
        End Try
    End Function

End Class
