Imports System.Reflection
Imports Microsoft.Office.Tools.Ribbon
Imports Xunit
Imports Word = Microsoft.Office.Interop.Word

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the add-in as Word does, with the CRM stand-in in this process, and works its dialogs as
''' a user would.
''' </summary>
Module Session
    Public ReadOnly Crm As CrmServer = CrmServer.Start(8089)
    Public Const Url As String = "http://demo.co.quasarix.de:8089"
    Public Const DemoKey As String = "Hq7dKx2vR9sLm4Ta"
    Public Const StayedOpen As String = "(dialog stayed open)"

    Function Start(ByVal document As String) As Ribbon1
        Dim app As New Word.Application
        app.Documents.Open(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, document))
        Return Host.Start(GetType(ThisAddIn).Assembly, app)(0)
    End Function

    ''' <summary>
    ''' Clicks the control. Each form that opens meanwhile is answered once; a message box is closed
    ''' and its text returned. A timer does it, as the dialogs are modal.
    ''' </summary>
    Function Click(ByVal control As RibbonControl, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 1}
        AddHandler timer.Tick,
            Sub()
                For Each form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(AddressOf seen.Add).ToList()
                    Dim text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        messages.Add(text.GetValue(form))
                        form.Close()
                    ElseIf answer IsNot Nothing Then
                        ' Answered after this tick, so that its own message boxes are closed too.
                        form.BeginInvoke(answer, form)
                    End If
                Next
            End Sub
        timer.Start()
        control.Item.PerformClick()
        timer.Dispose()
        Return messages
    End Function

    Function Login(ByVal ribbon As Ribbon1, ByVal user As String, ByVal key As String, ByVal address As String, ByVal save As Boolean) As List(Of String)
        Dim stayed As Boolean = False
        Dim messages = Click(ribbon.Button1,
            Sub(form)
                Dim dialog As LoginForm1 = form
                dialog.UsernameTextBox.Text = user
                dialog.PasswordTextBox.Text = key
                dialog.URLTextBox.Text = address
                dialog.CheckBox1.Checked = save
                dialog.OK.PerformClick()
                If dialog.Visible Then
                    stayed = True
                    dialog.Cancel.PerformClick()
                End If
            End Sub)
        If stayed Then messages.Add(StayedOpen)
        Return messages
    End Function

    ''' <summary>Picks the module in Select Substitutes and ticks the records with these labels.</summary>
    Sub Tick(ByVal ribbon As Ribbon1, ByVal moduleName As String, ByVal ParamArray labels As String())
        Click(ribbon.Button2,
            Sub(form)
                Dim dialog As ModuleForm = form
                dialog.cbModule.SelectedItem = moduleName
                For Each node As TreeNode In dialog.TreeView1.Nodes
                    node.Checked = labels.Contains(node.Text)
                Next
                dialog.OK.PerformClick()
            End Sub)
    End Sub
End Module
