' Stand-in for the LINE Messaging API on 127.0.0.1, for dalvaTec's LineInformation.vb (its base
' address is the setting LineApiAddress). It answers the endpoints that module calls from what it
' holds: the followers and their profiles it was given, the messages it received and the count of
' messages pushed. Not the real service: no token is checked and nothing is delivered.
'
'   LineApi.exe [port [pid]] [userId=displayName ...]   (port 8735 when none is given; it stops
'                                                        when process pid ends)
'
'   GET  /v2/bot/followers/ids              {"userIds":[...]} (one page, no "next")
'   GET  /v2/bot/profile/{userId}           {"userId","displayName",...}, 404 for an unknown one
'   GET  /v2/bot/message/quota/consumption  {"totalUsage":n}, n = messages delivered so far
'   POST /v2/bot/message/push|broadcast     kept; a push counts once, a broadcast once a follower
'   POST /followers  {"userId","displayName"}  adds or renames a follower
'   GET  /messages                          every request body received, oldest first
Imports System.Net
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module LineApi

    Private ReadOnly Profiles As New Dictionary(Of String, String)
    Private ReadOnly Received As New JArray
    Private TotalUsage As Integer

    Sub Main(ByVal args() As String)
        Dim numbers As New List(Of String) From {"8735"}
        For Each arg As String In args
            If arg.Contains("=") Then
                Profiles(arg.Substring(0, arg.IndexOf("="c))) = arg.Substring(arg.IndexOf("="c) + 1)
            Else
                numbers.Add(arg)
            End If
        Next
        Dim port As String = numbers(Math.Min(1, numbers.Count - 1))
        If numbers.Count > 2 Then
            Dim parent As Process = Process.GetProcessById(CInt(numbers(2)))
            AddHandler parent.Exited, Sub() Environment.Exit(0)
            parent.EnableRaisingEvents = True
        End If
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("ready http://127.0.0.1:" & port & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                Reply(context, 500, New JObject From {{"message", ex.Message}})
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim path As String = context.Request.Url.AbsolutePath
        Dim body As String = New StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd()
        Select Case path
            Case "/v2/bot/followers/ids"
                Reply(context, 200, New JObject From {{"userIds", New JArray(Profiles.Keys.ToArray())}})
            Case "/v2/bot/message/quota/consumption"
                Reply(context, 200, New JObject From {{"totalUsage", TotalUsage}})
            Case "/v2/bot/message/push", "/v2/bot/message/broadcast"
                Received.Add(JObject.Parse(body))
                TotalUsage += If(path.EndsWith("push"), 1, Profiles.Count)
                Reply(context, 200, New JObject)
            Case "/followers"
                Dim follower As JObject = JObject.Parse(body)
                Profiles(CStr(follower("userId"))) = CStr(follower("displayName"))
                Reply(context, 200, New JObject)
            Case "/messages"
                Reply(context, 200, Received)
            Case Else
                Dim userId As String = path.Substring(path.LastIndexOf("/"c) + 1)
                If path.StartsWith("/v2/bot/profile/") AndAlso Profiles.ContainsKey(userId) Then
                    Reply(context, 200, New JObject From {{"userId", userId}, {"displayName", Profiles(userId)},
                                                          {"language", "ja"}, {"pictureUrl", Nothing}, {"statusMessage", Nothing}})
                Else
                    Reply(context, 404, New JObject From {{"message", "Not found"}})
                End If
        End Select
    End Sub

    Private Sub Reply(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal json As JToken)
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(json.ToString(Formatting.None))
        context.Response.StatusCode = status
        context.Response.ContentType = "application/json; charset=utf-8"
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

End Module
