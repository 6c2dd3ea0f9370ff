' Stand-in for the CRM web service, a server these machines can't have. It answers
' <url>/webservice.php from the access keys and records in data.json beside it, keeps created
' records and relations in memory and prints a line for each. Listens on port 8089.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class CrmServer
    Public ReadOnly Relations As New List(Of String)
    Private ReadOnly data As JObject = JObject.Parse(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.json")))
    Private ReadOnly tokens As New Dictionary(Of String, String)
    ''' <summary>
    ''' Sessions are added at login and never removed, so none ever expires here, unlike the real
    ''' service, whose sessions time out.
    ''' </summary>
    Private ReadOnly sessions As New HashSet(Of String)
    Private ReadOnly listener As New HttpListener

    Public Shared Sub Main()
        Start(8089)
        Console.WriteLine("CRM stand-in listening on port 8089")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Shared Function Start(ByVal port As Integer) As CrmServer
        Dim server As New CrmServer
        server.listener.Prefixes.Add("http://*:" & port & "/")
        server.listener.Start()
        Dim thread As New Threading.Thread(AddressOf server.Serve) With {.IsBackground = True}
        thread.Start()
        Return server
    End Function

    Private Class Refusal
        Inherits Exception
        Public ReadOnly Code As String

        Public Sub New(ByVal code As String, ByVal message As String)
            MyBase.New(message)
            Me.Code = code
        End Sub
    End Class

    Private Sub Serve()
        Do
            Dim context = listener.GetContext()
            Dim values = context.Request.QueryString
            If context.Request.HttpMethod = "POST" Then values = HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd())
            Dim reply As JObject
            Try
                reply = New JObject From {{"success", True}, {"result", Answer(values)}}
            Catch ex As Exception
                Dim code = If(TryCast(ex, Refusal)?.Code, "INTERNAL_SERVER_ERROR")
                reply = New JObject From {{"success", False}, {"error", New JObject From {{"code", code}, {"message", ex.Message}}}}
            End Try
            Dim bytes = Encoding.UTF8.GetBytes(reply.ToString(Formatting.None))
            context.Response.ContentType = "application/json"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function Answer(ByVal values As NameValueCollection) As JToken
        Dim user = values("username")
        Select Case values("operation")
            Case "getchallenge"
                tokens(user) = Guid.NewGuid().ToString("N")
                ' Only the token comes back, and it lasts until it is used; the real challenge
                ' also gives server and expiry times.
                Return New JObject From {{"token", tokens(user)}}
            Case "login"
                Dim key = data("accesskeys")(user)
                If key Is Nothing OrElse Not tokens.ContainsKey(user) OrElse Md5Hex(tokens(user) & key.ToString()) <> values("accessKey") Then
                    Throw New Refusal("INVALID_USER_CREDENTIALS", "Invalid username or access key")
                End If
                tokens.Remove(user)
                Dim session = Guid.NewGuid().ToString("N")
                sessions.Add(session)
                Dim account = Records("Users").Single(Function(r) r("user_name").ToString() = user)
                Return New JObject From {{"sessionName", session}, {"userId", account("id")}}
        End Select
        If Not sessions.Contains(values("sessionName")) Then Throw New Refusal("INVALID_SESSIONID", "Session expired or invalid")
        Select Case values("operation")
            Case "listtypes"
                Return New JObject From {{"types", New JArray(CType(data("modules"), JObject).Properties().Select(Function(p) p.Name))}}
            Case "describe"
                Dim described = ModuleOf(values("elementType"))
                ' Just three keys come back, while the real describe also lists the module's
                ' fields and what may be done with its records.
                Return New JObject From {{"name", values("elementType")}, {"idPrefix", described("idPrefix")}, {"labelFields", described("labelFields")}}
            Case "query"
                ' Only the exact form select * from <module>; is understood; a column list, WHERE
                ' or LIMIT is refused here, though the real service accepts them.
                Dim match = Regex.Match(values("query"), "^select \* from (\w+);$", RegexOptions.IgnoreCase)
                If Not match.Success Then Throw New Refusal("INVALID_QUERY", "Query not understood: " & values("query"))
                Return Records(match.Groups(1).Value)
            Case "retrieve"
                Dim found = CType(data("modules"), JObject).Properties().SelectMany(Function(p) Records(p.Name)).FirstOrDefault(Function(r) r("id").ToString() = values("id"))
                If found Is Nothing Then Throw New Refusal("RECORD_NOT_FOUND", "No record " & values("id"))
                Return found
            Case "create"
                Dim record = JObject.Parse(values("element"))
                Dim target = Records(values("elementType"))
                record("id") = ModuleOf(values("elementType"))("idPrefix").ToString() & "x" & (target.Count + 1)
                target.Add(record)
                Console.WriteLine("create " & values("elementType") & " " & record.ToString(Formatting.None))
                Return record
            Case "add_related"
                Relations.Add(values("sourceRecordId") & " -> " & values("relatedRecordId"))
                Console.WriteLine("add_related " & Relations.Last())
                Return New JObject
        End Select
        Throw New Refusal("UNKNOWN_OPERATION", "Unknown operation " & values("operation"))
    End Function

    Private Function ModuleOf(ByVal name As String) As JToken
        Dim found = data("modules")(name)
        If found Is Nothing Then Throw New Refusal("INVALID_MODULE", "No module " & name)
        Return found
    End Function

    Private Function Records(ByVal name As String) As JArray
        Return ModuleOf(name)("records")
    End Function

    Private Shared Function Md5Hex(ByVal text As String) As String
        Return String.Concat(MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
    End Function
End Class
