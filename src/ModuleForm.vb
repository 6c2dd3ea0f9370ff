Imports Newtonsoft.Json.Linq

''' <summary>
''' The Select Substitutes dialog: a CRM module to choose, and its records to tick.
''' </summary>
Public Class ModuleForm

    Private Sub ModuleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Translation.GetString("ModuleForm_Header")
        Me.Icon = My.Resources.crm_now
        ' Load comes with every showing; the list and the ticks stay from the first.
        If cbModule.Items.Count = 0 Then cbModule.Items.AddRange(Globals.Ribbons.Ribbon1.WS.modules.ToArray())
    End Sub

    ''' <summary>
    ''' Lists the chosen module's records: each node shows the record's label and keeps the record.
    ''' </summary>
    Private Sub cbModule_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbModule.SelectedIndexChanged
        Try
            Dim WS As CRMWebservice = Globals.Ribbons.Ribbon1.WS
            TreeView1.Nodes.Clear()
            For Each record As JObject In WS.Query(cbModule.SelectedItem)
                TreeView1.Nodes.Add(New TreeNode(WS.GetLabel(record)) With {.Tag = record})
            Next
        Catch ex As Exception
            MsgBox("ModuleForm: " & ex.Message, MsgBoxStyle.Critical, Translation.GetString("Header"))
        End Try
    End Sub
End Class
