Imports Xunit

Public Class RibbonTests

    <Fact>
    Sub Start_ShowsTheRibbonWithOnlyLoginEnabled()
        Dim ribbon = Start("letter.txt")
        Assert.Equal({"CRM", "Login", "Select Substitutes", "Create Doc", "Create Address Labels"},
                     {ribbon.Tab1.Label, ribbon.Button1.Label, ribbon.Button2.Label, ribbon.Button3.Label, ribbon.ToggleButton1.Label})
        Assert.Equal({True, False, False, False}, {ribbon.Button1.Enabled, ribbon.Button2.Enabled, ribbon.Button3.Enabled, ribbon.ToggleButton1.Enabled})
    End Sub

    <Fact>
    Sub Login_EnablesTheRibbonAndRestoresTheSavedValues()
        Dim ribbon = Start("letter.txt")
        ' No message box is shown, and the dialog closes because Login adds StayedOpen only while
        ' it is still visible.
        Assert.Empty(Login(ribbon, "demo", DemoKey, Url, save:=True))
        Assert.True(ribbon.connected)
        Assert.Equal({True, True, True}, {ribbon.Button2.Enabled, ribbon.Button3.Enabled, ribbon.ToggleButton1.Enabled})
        Assert.Equal({"Contacts", "Accounts", "Users", "Documents"}, ribbon.WS.modules)
        ' The saved access key is not stored as typed.
        Assert.NotEqual(DemoKey, getRegistryContent("accesskey"))

        Dim shown As String() = Nothing
        ' Records what the reopened login dialog prefills, then cancels it so the session is left
        ' as it was.
        Dim reopen = Sub(form As LoginForm1)
                         shown = {form.UsernameTextBox.Text, form.PasswordTextBox.Text, form.URLTextBox.Text}
                         form.Cancel.PerformClick()
                     End Sub
        Click(ribbon.Button1, reopen)
        ' With save on, the dialog shows the saved values again.
        Assert.Equal({"demo", DemoKey, Url}, shown)

        ' Logging in with save off clears the saved values, so the next reopen shows empty fields.
        Assert.Empty(Login(ribbon, "demo", DemoKey, Url, save:=False))
        Click(ribbon.Button1, reopen)
        Assert.Equal({"", "", ""}, shown)
    End Sub

    <Fact>
    Sub Login_RefusesEmptyFieldsOtherDomainsAndWrongKeys()
        Dim ribbon = Start("letter.txt")
        ' Each refusal gives one message and leaves the dialog open: an empty key, then an address
        ' on another host, then a key the server rejects.
        Assert.Equal({Translation.GetString("OK_Click_error1content"), StayedOpen}, Login(ribbon, "demo", "", Url, False))
        Assert.Equal({Translation.GetString("OK_Click_error2content"), StayedOpen}, Login(ribbon, "demo", DemoKey, "http://localhost:8089", False))
        Assert.Equal({"Login: Invalid username or access key", StayedOpen}, Login(ribbon, "demo", "wrong", Url, False))
        ' No refused login connects or enables the other buttons.
        Assert.False(ribbon.connected Or ribbon.Button2.Enabled Or ribbon.Button3.Enabled)
    End Sub

    <Fact>
    Sub SelectSubstitutes_KeepsTheTickedRecordsWithTheirReferencesResolved()
        Dim ribbon = Start("letter.txt")
        Login(ribbon, "demo", DemoKey, Url, False)
        Tick(ribbon, "Contacts", "Anna Berger", "Bernd Clausen")
        Assert.True(ribbon.getUserFromTree())
        ' listOfReplaces holds the ticked records as XML nodes, in tick order.
        Assert.Equal({"12x1", "12x2"}, ribbon.listOfReplaces.Select(Function(node) node.SelectSingleNode("id").InnerText))
        Assert.Equal("Lindenweg 4", ribbon.listOfReplaces(0).SelectSingleNode("mailingstreet").InnerText)
        ' resolvedRefList maps the account and user ids that records refer to onto display names.
        Assert.Equal("Nordwind GmbH", ribbon.resolvedRefList("11x1"))
        Assert.Equal("Sonnental AG", ribbon.resolvedRefList("11x2"))
        Assert.Equal("Max Muster", ribbon.resolvedRefList("19x1"))
    End Sub
End Class
