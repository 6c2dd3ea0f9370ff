' Runs the login dialog. On load it labels the controls from the translation resources and, if the
' save marker in the registry is "checked", refills the username and the decrypted password and
' URL. On OK it requires all three fields and a URL containing one of two fixed host suffixes,
' then calls WS.Login on the ribbon. On success it enables three ribbon controls, closes the form,
' saves or blanks the stored values, and calls WS.Initialize. Load and OK must build Simple3Des
' with the same key string, or saved values won't decrypt.
Imports WordConnector.modCrypt
Imports Newtonsoft.Json.Linq
Imports Microsoft.Office.Interop.Word


Public Class LoginForm1

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        Try

            ' Plain And evaluates all three comparisons. A field fails only when its text is
            ' exactly empty, so whitespace-only input passes.
            If UsernameTextBox.Text <> "" And PasswordTextBox.Text <> "" And URLTextBox.Text <> "" Then

                ' This is a substring match anywhere in the text, so the suffix need not end the
                ' host; any other URL gets the error2 message.
                If URLTextBox.Text.Contains(".co.quasarix.de") = True Or URLTextBox.Text.Contains(".us.quasarix.de") = True Then


                    ' When Login returns False nothing else happens here and the form stays open
                    ' for another try.
                    If Globals.Ribbons.Ribbon1.WS.Login(UsernameTextBox.Text, PasswordTextBox.Text, URLTextBox.Text) = True Then

                        Globals.Ribbons.Ribbon1.Button2.Enabled = True
                        Globals.Ribbons.Ribbon1.Button3.Enabled = True
                        Globals.Ribbons.Ribbon1.ToggleButton1.Enabled = True

                        Dim objCustomDocPros As Microsoft.Office.Core.DocumentProperties = Globals.ThisAddIn.Application.ActiveDocument.CustomDocumentProperties


                        Dim tripleDes As New Simple3Des("ENCRYPTION_KEY_PLACEHOLDER")

                        Me.Close()


                        ' Unchecking overwrites every saved value with an empty string, so the
                        ' next load finds no "checked" marker and leaves the fields blank.
                        If CheckBox1.Checked = True Then

                            writeRegistryContent("username", UsernameTextBox.Text)
                            ' The username is stored as entered, while the password and URL are
                            ' encrypted; LoginForm1_Load decrypts exactly these two.
                            writeRegistryContent("accesskey", tripleDes.EncryptData(PasswordTextBox.Text))
                            writeRegistryContent("url", tripleDes.EncryptData(URLTextBox.Text))
                            writeRegistryContent("checkboxsave", "checked")

                        Else
                            writeRegistryContent("username", "")
                            writeRegistryContent("accesskey", "")
                            writeRegistryContent("url", "")
                            writeRegistryContent("checkboxsave", "")
                        End If


                        Globals.Ribbons.Ribbon1.WS.Initialize()

                    End If

                Else
                    MsgBox(Translation.GetString("OK_Click_error2content"), MsgBoxStyle.Exclamation, Translation.GetString("OK_Click_error1header"))

                End If

            Else
                MsgBox(Translation.GetString("OK_Click_error1content"), MsgBoxStyle.Exclamation, Translation.GetString("OK_Click_error1header"))

            End If

        Catch ex As Exception
            ' Exceptions from Login, Initialize or encryption end here, prefixed with the method
            ' name; the registry helpers report their own errors and don't throw.
            MsgBox("OK_Click: " & ex.Message, MsgBoxStyle.Exclamation, Translation.GetString("OK_Click_error2header"))
        End Try


    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    Private Sub LoginForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try

            lVersion.Text = VERSION

            UsernameLabel.Text = Translation.GetString("LoginForm1_Usernamelabel")
            PasswordLabel.Text = Translation.GetString("LoginForm1_Passwordlabel")
            URLlabel.Text = Translation.GetString("LoginForm1_URL")
            CheckBox1.Text = Translation.GetString("LoginForm1_Checkbox1_label")
            ToolTip1.SetToolTip(PasswordTextBox, Translation.GetString("LoginForm1_Tooltip1"))
            ToolTip1.ShowAlways = True
            ToolTip1.ReshowDelay = 5
            ToolTip1.AutomaticDelay = 600

            ToolTip2.SetToolTip(CheckBox1, Translation.GetString("LoginForm1_Tooltip2"))
            ToolTip2.ShowAlways = True
            ToolTip2.ReshowDelay = 5
            ToolTip2.AutomaticDelay = 600


            ' getRegistryContent returns an empty string when the subkey is missing, so a first
            ' run skips this block.
            If getRegistryContent("checkboxsave") = "checked" Then

                CheckBox1.Checked = True
                UsernameTextBox.Text = getRegistryContent("username")

                Dim tripleDes As New Simple3Des("ENCRYPTION_KEY_PLACEHOLDER")

                ' DecryptData needs text produced by EncryptData with the same key. If it throws
                ' on the password, the URL stays unfilled and the catch below shows the error.
                PasswordTextBox.Text = tripleDes.DecryptData(getRegistryContent("accesskey"))
                URLTextBox.Text = tripleDes.DecryptData(getRegistryContent("url"))

            End If

        Catch ex As Exception
            MsgBox("Login_Load: " & ex.Message, MsgBoxStyle.Critical, Translation.GetString("Header"))
        End Try

    End Sub


End Class
