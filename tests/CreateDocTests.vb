Imports Newtonsoft.Json.Linq
Imports Xunit

Public Class CreateDocTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own Word application and
    ''' ribbon opened on letter.txt.
    ''' </summary>
    Private ReadOnly ribbon As Ribbon1 = Start("letter.txt")
    ''' <summary>
    ''' The message a successful run reports; a run that works shows exactly this one message box.
    ''' </summary>
    Private ReadOnly completed As String = Translation.GetString("Ribbon1_lettercomplet_content")

    ''' <summary>
    ''' Every test starts logged in, without saving the credentials, and with three contacts ticked
    ''' in Select Substitutes.
    ''' </summary>
    Public Sub New()
        Login(ribbon, "demo", DemoKey, Url, False)
        Tick(ribbon, "Contacts", "Anna Berger", "Bernd Clausen", "Carla Dorn")
    End Sub

    ''' <summary>
    ''' Builds the expected text of one letter, with vbCr between paragraphs because Word's
    ''' Range.Text reports paragraph ends that way.
    ''' </summary>
    Private Shared Function Letter(ByVal account As String, ByVal name As String, ByVal street As String, ByVal user As String) As String
        Return account & vbCr & name & vbCr & street & vbCr & vbCr & "Dear " & name & "," & vbCr & vbCr &
               "thank you for your order. Your contact at our company is " & user & "."
    End Function

    <Fact>
    Sub Letters_OnePerRecordWithPageBreaksBetween_AndRecordedInTheCrm()
        ' The count is taken first so that Skip below looks only at the relations this run adds.
        Dim relations = Crm.Relations.Count
        Assert.Equal({completed}, Click(ribbon.Button3))

        ' The letters appear in tick order, separated by vbCr, form feed and vbCr (a page break in
        ' Range.Text). The third contact shares the first account but has another user, so
        ' references resolve per record.
        Assert.Equal(Letter("Nordwind GmbH", "Anna Berger", "Lindenweg 4", "Max Muster") & vbCr & vbFormFeed & vbCr &
                     Letter("Sonnental AG", "Bernd Clausen", "Hafenstrasse 12", "Max Muster") & vbCr & vbFormFeed & vbCr &
                     Letter("Nordwind GmbH", "Carla Dorn", "Am Markt 1", "Eva Vogel") & vbCr,
                     Globals.ThisAddIn.Application.ActiveDocument.Range().Text)
        ' The last Documents record is taken as the one this run created.
        Dim record As JObject = ribbon.WS.Query("Documents").Last()
        Assert.Equal({"letter.txt", "19x1"}, {record("title").ToString(), record("assigned_user_id").ToString()})
        ' Each ticked contact, in tick order, must be linked to the new document.
        Assert.Equal({"12x1", "12x2", "12x3"}.Select(Function(id) id & " -> " & record("id").ToString()), Crm.Relations.Skip(relations))
    End Sub

    <Fact>
    Sub Labels_FillDownEachColumn_AndNeedATable()
        Dim app = Globals.ThisAddIn.Application
        ' With labels on, letter.txt has no table, so the run stops with a single table message
        ' and opens no new document.
        Click(ribbon.ToggleButton1)
        Assert.Equal({"NewDoc: " & Translation.GetString("Progress_Table")}, Click(ribbon.Button3))
        Assert.Single(app.Documents)

        app.Documents.Open(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "labels.txt"))
        Assert.Equal({completed}, Click(ribbon.Button3))
        Dim labels = app.ActiveDocument.Tables(1)
        ' The three records fill the first column from top to bottom. The first cell of column two
        ' keeps its placeholders because no fourth record is left.
        Assert.Equal({"Anna Berger, Lindenweg 4", "Bernd Clausen, Hafenstrasse 12", "Carla Dorn, Am Markt 1", "[QUASARIX-firstname] [QUASARIX-lastname], [QUASARIX-mailingstreet]"},
                     {labels.Cell(1, 1).Range.Text, labels.Cell(2, 1).Range.Text, labels.Cell(3, 1).Range.Text, labels.Cell(1, 2).Range.Text})
        Assert.Equal(1, app.ActiveDocument.Tables.Count)
    End Sub

    <Fact>
    Sub Cancel_StopsTheRun()
        Dim relations = Crm.Relations.Count
        ' Cancel is pressed as soon as the progress form appears.
        Dim messages = Click(ribbon.Button3, Sub(form) CType(form, Progress).bCancel.PerformClick())
        Assert.EndsWith(Translation.GetString("Progress_Canceled"), Assert.Single(messages))
        ' A cancelled run writes no relations.
        Assert.Equal(relations, Crm.Relations.Count)
    End Sub
End Class
