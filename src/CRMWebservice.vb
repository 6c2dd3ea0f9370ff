Imports System.Collections.Specialized
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Client of the CRM web service at &lt;url&gt;/webservice.php. Every answer is JSON with "success"
''' and either "result" or "error"; a refused call throws with the CRM's message.
''' </summary>
Public Class CRMWebservice
    Private url As String
    Private sessionName As String
    Public userId As String
    Public modules As New List(Of String)
    ' idPrefix of a module -> its label fields, comma-separated
    Private labelFields As New Dictionary(Of String, String)

    ''' <summary>
    ''' Asks for a challenge, then logs in with the MD5 of token and access key. Shows the message
    ''' and returns False when the CRM refuses or cannot be reached.
    ''' </summary>
    Public Function Login(ByVal user As String, ByVal accesskey As String, ByVal url As String) As Boolean
        Try
            Me.url = url.TrimEnd("/"c) & "/webservice.php"
            sessionName = Nothing
            Dim token As String = Send("getchallenge", False, "username", user)("token")
            Dim hash As Byte() = MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(token & accesskey))
            Dim result As JToken = Send("login", True, "username", user, "accessKey", BitConverter.ToString(hash).Replace("-", "").ToLower())
            sessionName = result("sessionName")
            userId = result("userId")
            Return True
        Catch ex As Exception
            MsgBox("Login: " & ex.Message, MsgBoxStyle.Critical, Translation.GetString("Header"))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the module names and each module's label fields, then marks the ribbon connected.
    ''' </summary>
    Public Sub Initialize()
        Try
            modules.Clear()
            labelFields.Clear()
            For Each name As String In Send("listtypes", False)("types")
                Dim description As JToken = Send("describe", False, "elementType", name)
                modules.Add(name)
                labelFields(description("idPrefix")) = description("labelFields")
            Next
            Globals.Ribbons.Ribbon1.connected = True
        Catch ex As Exception
            MsgBox("Initialize: " & ex.Message, MsgBoxStyle.Critical, Translation.GetString("Header"))
        End Try
    End Sub

    Public Function Query(ByVal moduleName As String) As JArray
        Return Send("query", False, "query", "select * from " & moduleName & ";")
    End Function

    Public Function Retrieve(ByVal id As String) As JObject
        Return Send("retrieve", False, "id", id)
    End Function

    Public Function Create(ByVal moduleName As String, ByVal element As JObject) As JObject
        Return Send("create", True, "elementType", moduleName, "element", element.ToString(Formatting.None))
    End Function

    Public Sub AddRelated(ByVal sourceRecordId As String, ByVal relatedRecordId As String)
        Send("add_related", True, "sourceRecordId", sourceRecordId, "relatedRecordId", relatedRecordId)
    End Sub

    ''' <summary>
    ''' The values of the record's label fields, joined by spaces. The module is found by the id's
    ''' prefix ("12x3" -> "12").
    ''' </summary>
    Public Function GetLabel(ByVal record As JObject) As String
        Dim fields As String() = labelFields(record("id").ToString().Split("x"c)(0)).Split(","c)
        Return String.Join(" ", fields.Select(Function(field) record(field).ToString()))
    End Function

    Private Function Send(ByVal operation As String, ByVal post As Boolean, ByVal ParamArray pairs As String()) As JToken
        Dim values As New NameValueCollection From {{"operation", operation}}
        If sessionName IsNot Nothing Then values("sessionName") = sessionName
        For i = 0 To pairs.Length - 1 Step 2
            values(pairs(i)) = pairs(i + 1)
        Next
        Dim answer As JObject
        Using client As New WebClient With {.Encoding = Encoding.UTF8}
            If post Then
                answer = JObject.Parse(Encoding.UTF8.GetString(client.UploadValues(url, values)))
            Else
                client.QueryString = values
                answer = JObject.Parse(client.DownloadString(url))
            End If
        End Using
        If Not answer.Value(Of Boolean)("success") Then Throw New Exception(answer("error")("message"))
        Return answer("result")
    End Function
End Class
