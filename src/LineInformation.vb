' Wraps a set of LINE Messaging API HTTP calls: reading message quota consumption, reading a user
' profile, paging through follower IDs, and sending broadcast or push messages. Every call builds
' a WebRequest from the LineApiAddress application setting plus a fixed path, and sends the
' caller's token as a Bearer Authorization header. Send methods build a SendMessages object from
' SendMessage items, serialize it with Json.NET, and return the raw response body, or an empty
' string on any exception. Read methods deserialize the response into the classes declared at the
' bottom of the module and do not catch errors.
Imports Newtonsoft.Json
Imports System.Net
Imports System.IO
Imports System.Web
Imports System.Security.Cryptography

''' <summary>
''' Being a Module, every member is shared and callable without an instance, and the nested classes
''' are reached through the module name.
''' </summary>
Module LineInformation
    ''' <summary>
    ''' Inside each function below, the parameter also named AccessToken hides this constant, so the
    ''' token that goes into the header is the one the caller passes.
    ''' </summary>
    Public Const AccessToken As String = "YOUR_CHANNEL_ACCESS_TOKEN"
    Public Const ChannelID As String = "YOUR_CHANNEL_ID"
    Public Const ChannelSecret As String = "YOUR_CHANNEL_SECRET"

    ''' <summary>
    ''' Returns the quota consumption count for the token's channel. There is no Try block, so a
    ''' failed request throws to the caller instead of returning Nothing.
    ''' </summary>
    Public Function PushMessageCntGet(AccessToken As String) As MessageCnt
        Dim objWebRequest As WebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/message/quota/consumption")

        objWebRequest.Method = "GET"
        objWebRequest.ContentType = "application/json"
        objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

        ' GetResponse raises a WebException for a non-success HTTP status, so the reading and
        ' parsing below only run on a successful reply.
        Dim objResponse As WebResponse = objWebRequest.GetResponse()
        Dim msgResult As String = Nothing

        Using stream = objResponse.GetResponseStream()
            msgResult = New StreamReader(stream).ReadToEnd
        End Using
        ' Json.NET matches JSON field names to MessageCnt properties, so a body of
        ' {"totalUsage":500} yields totalUsage = 500. A missing field leaves it at 0.
        Dim Result = JsonConvert.DeserializeObject(Of MessageCnt)(msgResult)

        Return Result
    End Function

    ''' <summary>
    ''' Fetches one profile by user ID. The ID is appended to the path without encoding.
    ''' LineUserInfoGet below sends the same request.
    ''' </summary>
    Public Function UserInfoGet(AccessToken As String, userId As String) As UserInfo
        Dim objWebRequest As WebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/profile/" & userId)

        objWebRequest.Method = "GET"
        objWebRequest.ContentType = "application/json"
        objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

        Dim objResponse As WebResponse = objWebRequest.GetResponse()
        Dim msgResult As String = Nothing

        Using stream = objResponse.GetResponseStream()
            msgResult = New StreamReader(stream).ReadToEnd
        End Using
        Dim Result = JsonConvert.DeserializeObject(Of UserInfo)(msgResult)

        Return Result
    End Function

    ''' <summary>
    ''' Sends to every follower with notifications disabled. Builds at most two messages, image
    ''' first and text second. If both Webfilename and sndText are empty, the list is empty but the
    ''' request is still posted.
    ''' </summary>
    Public Function LineBroadcastMessage(AccessToken As String, Webfilename As String, sndText As String, Emojis As List(Of emoji)) As String
        Try
            Dim messages As New List(Of SendMessage)
            Dim Onemessages As SendMessage
            If Webfilename <> "" Then
                Onemessages = New SendMessage
                ' Enum.GetName turns MessageType.image into the string "image", which is why
                ' SendMessage fixes the type parameter to String. The enum's numeric value is
                ' never sent.
                Onemessages.type = [Enum].GetName(GetType(MessageType), MessageType.image)
                Onemessages.originalContentUrl = Webfilename
                ' The same URL serves as both the full image and its preview.
                Onemessages.previewImageUrl = Webfilename
                messages.Add(Onemessages)
            End If

            If sndText <> "" Then
                Onemessages = New SendMessage
                Onemessages.type = [Enum].GetName(GetType(MessageType), MessageType.text)
                Onemessages.text = sndText
                ' Emojis is read whenever sndText is non-empty, so passing Nothing there throws;
                ' the Catch turns that into an empty return. An empty list leaves emojis as
                ' Nothing.
                If Emojis.Count > 0 Then
                    Onemessages.emojis = Emojis
                End If
                messages.Add(Onemessages)
            End If

            Dim SendData As New SendMessages
            SendData.messages = messages
            ' The property is a String, so the JSON carries the quoted text "true" rather than a
            ' boolean.
            SendData.notificationDisabled = "true"

            Dim objWebRequest As WebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/message/broadcast")

            objWebRequest.Method = "POST"
            objWebRequest.ContentType = "application/json"
            objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

            ' The body has to be written and the request stream closed before GetResponse.
            ' Disposing the writer at End Using closes that stream.
            Using sWriter As New StreamWriter(objWebRequest.GetRequestStream())
                ' With default settings Json.NET writes unset properties as null and the Integer
                ' latitude and longitude as 0. For a broadcast, "to" is never assigned, so it goes
                ' out as "to":null.
                Dim jsontext As String = JsonConvert.SerializeObject(SendData)
                sWriter.Write(jsontext)
                sWriter.Flush()
            End Using

            Dim jsonResult As String = ""
            Dim objResponse As WebResponse = objWebRequest.GetResponse()
            Using sReader As New StreamReader(objResponse.GetResponseStream())
                jsonResult = sReader.ReadToEnd
            End Using

            Return jsonResult

        Catch ex As Exception
            Return ""

        End Try

    End Function


    ''' <summary>
    ''' Same message building as LineBroadcastMessage, including the need for a non-Nothing Emojis
    ''' list when text is given. The differences are that it targets one user through the push
    ''' endpoint and leaves notifications on.
    ''' </summary>
    Public Function LinePushEmojiMessage(AccessToken As String, userId As String, Webfilename As String, sndText As String, Emojis As List(Of emoji)) As String
        Try
            Dim messages As New List(Of SendMessage)
            Dim Onemessages As SendMessage
            If Webfilename <> "" Then
                Onemessages = New SendMessage
                Onemessages.type = [Enum].GetName(GetType(MessageType), MessageType.image)
                Onemessages.originalContentUrl = Webfilename
                Onemessages.previewImageUrl = Webfilename
                messages.Add(Onemessages)
            End If

            If sndText <> "" Then
                Onemessages = New SendMessage
                Onemessages.type = [Enum].GetName(GetType(MessageType), MessageType.text)
                Onemessages.text = sndText
                If Emojis.Count > 0 Then
                    Onemessages.emojis = Emojis
                End If
                messages.Add(Onemessages)
            End If

            Dim SendData As New SendMessages
            ' For push, "to" carries the recipient user ID. This is the field the broadcast call
            ' leaves null.
            SendData.to = userId
            SendData.messages = messages
            SendData.notificationDisabled = "false"

            Dim objWebRequest As WebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/message/push")

            objWebRequest.Method = "POST"
            objWebRequest.ContentType = "application/json"
            objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

            Using sWriter As New StreamWriter(objWebRequest.GetRequestStream())
                Dim jsontext As String = JsonConvert.SerializeObject(SendData)
                sWriter.Write(jsontext)
                sWriter.Flush()
            End Using

            Dim jsonResult As String = ""
            Dim objResponse As WebResponse = objWebRequest.GetResponse()
            Using sReader As New StreamReader(objResponse.GetResponseStream())
                jsonResult = sReader.ReadToEnd
            End Using

            Return jsonResult

        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Always sends exactly one text message, even when sndText is empty. It sends no image or
    ''' emojis.
    ''' </summary>
    Public Function LinePushTextMessage(AccessToken As String, userId As String, sndText As String) As String
        Try
            Dim messages As New List(Of SendMessage)
            Dim Onemessages As SendMessage

            ' There is no empty check here, so an empty or Nothing sndText is still sent as the
            ' text value.
            Onemessages = New SendMessage
            Onemessages.type = [Enum].GetName(GetType(MessageType), MessageType.text)
            Onemessages.text = sndText
            messages.Add(Onemessages)


            Dim SendData As New SendMessages
            SendData.to = userId
            SendData.messages = messages
            SendData.notificationDisabled = "false"

            Dim objWebRequest As WebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/message/push")

            objWebRequest.Method = "POST"
            objWebRequest.ContentType = "application/json"
            objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

            Using sWriter As New StreamWriter(objWebRequest.GetRequestStream())
                Dim jsontext As String = JsonConvert.SerializeObject(SendData)
                sWriter.Write(jsontext)
                sWriter.Flush()
            End Using

            Dim jsonResult As String = ""
            Dim objResponse As WebResponse = objWebRequest.GetResponse()
            Using sReader As New StreamReader(objResponse.GetResponseStream())
                jsonResult = sReader.ReadToEnd
            End Using

            Return jsonResult

        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Same as LinePushEmojiMessage without the emoji handling, so the text message's emojis stays
    ''' Nothing and serializes as null.
    ''' </summary>
    Public Function LinePushImageMessage(AccessToken As String, userId As String, Webfilename As String, sndText As String) As String
        Try
            Dim messages As New List(Of SendMessage)
            Dim Onemessages As SendMessage
            If Webfilename <> "" Then
                Onemessages = New SendMessage
                Onemessages.type = [Enum].GetName(GetType(MessageType), MessageType.image)
                Onemessages.originalContentUrl = Webfilename
                Onemessages.previewImageUrl = Webfilename
                messages.Add(Onemessages)
            End If

            If sndText <> "" Then
                Onemessages = New SendMessage
                Onemessages.type = [Enum].GetName(GetType(MessageType), MessageType.text)
                Onemessages.text = sndText
                messages.Add(Onemessages)
            End If

            Dim SendData As New SendMessages
            SendData.to = userId
            SendData.messages = messages
            SendData.notificationDisabled = "false"

            Dim objWebRequest As WebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/message/push")

            objWebRequest.Method = "POST"
            objWebRequest.ContentType = "application/json"
            objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

            Using sWriter As New StreamWriter(objWebRequest.GetRequestStream())
                Dim jsontext As String = JsonConvert.SerializeObject(SendData)
                sWriter.Write(jsontext)
                sWriter.Flush()
            End Using

            Dim jsonResult As String = ""
            Dim objResponse As WebResponse = objWebRequest.GetResponse()
            Using sReader As New StreamReader(objResponse.GetResponseStream())
                jsonResult = sReader.ReadToEnd
            End Using

            Return jsonResult

        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Reads one page of up to 1000 follower IDs. The literal "NextReq" requests the first page.
    ''' Any other value is sent as the start continuation token, normally the next value of the
    ''' previously returned UserInfoList.
    ''' </summary>
    Public Function LineFollowersGet(AccessToken As String, NextReq As String) As UserInfoList
        Dim objWebRequest As WebRequest
        If NextReq = "NextReq" Then
            objWebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/followers/ids?limit=1000")
        Else
            ' The token is appended unencoded. For example, a next value of "abc" produces
            ' ".../followers/ids?limit=1000&start=abc".
            objWebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/followers/ids?limit=1000&start=" & NextReq)
        End If

        objWebRequest.Method = "GET"
        objWebRequest.ContentType = "application/json"
        objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

        Dim objResponse As WebResponse = objWebRequest.GetResponse()
        Dim msgResult As String = Nothing

        Using stream = objResponse.GetResponseStream()
            msgResult = New StreamReader(stream).ReadToEnd
        End Using
        ' If the response has no next field, UserInfoList.next stays Nothing.
        Dim Result = JsonConvert.DeserializeObject(Of UserInfoList)(msgResult)

        Return Result
    End Function

    ''' <summary>
    ''' Identical request and result type to UserInfoGet, and it also lets exceptions propagate.
    ''' </summary>
    Public Function LineUserInfoGet(AccessToken As String, UserId As String) As UserInfo
        Dim objWebRequest As WebRequest = WebRequest.Create(My.MySettings.Default.LineApiAddress & "/v2/bot/profile/" & UserId)

        objWebRequest.Method = "GET"
        objWebRequest.ContentType = "application/json"
        objWebRequest.Headers("Authorization") = "Bearer " & AccessToken

        Dim objResponse As WebResponse = objWebRequest.GetResponse()
        Dim msgResult As String = Nothing

        Using stream = objResponse.GetResponseStream()
            msgResult = New StreamReader(stream).ReadToEnd
        End Using
        Dim Result = JsonConvert.DeserializeObject(Of UserInfo)(msgResult)
        Return Result
    End Function

    ''' <summary>
    ''' Profile fields filled by Json.NET by property name. Fields the response omits stay Nothing.
    ''' </summary>
    Public Class UserInfo
        ' 使用者顯示名稱
        Public Property displayName As String

        ' 使用者Id
        Public Property userId As String

        ' 語系
        Public Property language As String

        ' 使用者圖像
        Public Property pictureUrl As String

        ' 使用者狀態訊息
        Public Property statusMessage As String

    End Class

    Public Class UserInfoList
        Public Property userIds As List(Of String)
        ''' <summary>
        ''' Bracketed because Next is a Visual Basic keyword. Json.NET still uses the name "next".
        ''' </summary>
        Public Property [next] As String
    End Class

    Public Class UserInfoV2
        Public Property userId As String
        Public Property displayName As String
        Public Property pictureUrl As String
        Public Property statusMessage As String
    End Class

    Public Class SendMessages
        ''' <summary>
        ''' Bracketed because To is a keyword. It serializes as "to" and holds the push recipient.
        ''' </summary>
        Public Property [to] As String
        ' 訊息物件列舉
        Public Property messages As List(Of SendMessage)
        ''' <summary>
        ''' 訊息通知有效
        ''' </summary>
        ''' <remarks>True:關閉通知 False:開啟通知</remarks>
        Public Property notificationDisabled As String
    End Class

    ''' <summary>
    ''' Closes Message's type parameter with String, so the type property holds names such as "text"
    ''' or "image" produced by Enum.GetName.
    ''' </summary>
    Public Class SendMessage
        Inherits Message(Of String)

        ''' <summary>
        ''' Public parameterless constructor used by the send methods, which then set properties one
        ''' by one.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class

    ' LINE訊息物件
    Public MustInherit Class Message(Of T)

        ''' <summary>
        ''' 訊息Id
        ''' </summary>
        Public Property id As String


        ''' <summary>
        ''' Line訊息型態
        ''' </summary>
        Public Property [type] As T

        ''' <summary>
        ''' 發言內容
        ''' </summary>
        Public Property text As String

        ' 代表所在的Title
        Public Property title As String

        ' 代表所在的Address
        Public Property address As String

        ' 代表所在的Lattitude
        Public Property latitude As Integer

        ' 代表所在的Longitude
        Public Property longitude As Integer

        ' Line貼圖Id
        Public Property packageId As String

        ' 貼圖Id
        Public Property stickerId As String

        ' 來源Image Url
        Public Property originalContentUrl As String

        ' 預覽用Image Url
        Public Property previewImageUrl As String

        ''' <summary>
        ''' Set by the send methods only when the caller's list has at least one entry. Each entry
        ''' places one emoji in text.
        ''' </summary>
        Public Property emojis As List(Of emoji)
    End Class

    ''' <summary>
    ''' Only the member names matter to the send code, which converts them to strings. Only text and
    ''' image are used by the methods shown.
    ''' </summary>
    Public Enum MessageType
        text = 0
        image = 1
        video = 2
        audio = 3
        location = 4
        sticker = 5
    End Enum

    ''' <summary>
    ''' index is a position inside the message text, for example 0 for an emoji at the very start.
    ''' productId and emojiId together select which emoji is shown there.
    ''' </summary>
    Public Class emoji
        '發送文字中Emoji起始位置
        Public Property index As Integer
        'productId 在LINE SDK文件中有提到，可以在這邊領下載的line emoji

        Public Property productId As String
        Public Property emojiId As String
    End Class

    Public Class MessageCnt
        ''' <summary>
        ''' Filled from the quota consumption response by PushMessageCntGet.
        ''' </summary>
        Public Property totalUsage As Integer
    End Class

End Module
