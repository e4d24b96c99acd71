''' <summary>
''' LINE投稿: the messages the store's channel sent in the period (DataLineDeliveryMessage at the
''' head office); 送信 broadcasts a new one to every follower, within the channel's monthly
''' limit (MSG_UPPER_LIMIT), and records it.
''' </summary>
Public Class MemberLineMessage

    ''' <summary>
    ''' These are yyyyMMdd integers set by the caller before the screen is shown. Both days are
    ''' included, because PeriodWhere ends the range before the day after To.
    ''' </summary>
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
    Private dsMessage As New DataSet

    Private Sub MemberLineMessage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelPeriod.Text = PeriodText(BUSINESS_DAY_FROM, BUSINESS_DAY_TO)
        ListDisplay()
        Me.Text = BUSINESS_OPEN_CLOSE(Me.Text)
    End Sub

    Private Sub ListDisplay()
        Dim sql_text As String = "SELECT ACCRUAL_DATE, DELIVERY_MESSAGE"
        sql_text &= " FROM DataLineDeliveryMessage M INNER JOIN MasterLineChannel L ON L.CHANNEL_ID = M.CHANNEL_ID"
        ' Newest messages first.
        sql_text &= SectionWhere() & PeriodWhere("ACCRUAL_DATE", BUSINESS_DAY_FROM, BUSINESS_DAY_TO) & " ORDER BY ACCRUAL_DATE DESC"
        ' Each column spec is "column|caption|width" with an optional format.
        MemberList(DataGridViewMessage, sql_text, dsMessage, "DataLineDeliveryMessage", "ACCRUAL_DATE|送信日時|170|yyyy/MM/dd HH:mm",
                 "DELIVERY_MESSAGE|メッセージ|620")
    End Sub

    Private Sub ButtonSend_Click(sender As Object, e As EventArgs) Handles ButtonSend.Click
        If TextBoxMessage.Text = "" Then
            ShowMessage("メッセージが入力されていません", 1)
            Exit Sub
        End If
        Try
            ' A broadcast counts once for each follower against the month's limit.
            Dim AccessToken As String = Channel()("ACCESS_TOKEN")
            ' For example, a usage of 480 with 30 followers against a limit of 500 gives 510, so
            ' the message is refused. A channel with no limit skips the check.
            If Not IsDBNull(Channel()("MSG_UPPER_LIMIT")) AndAlso
                PushMessageCntGet(AccessToken).totalUsage + FollowerIds().Count > CInt(Channel()("MSG_UPPER_LIMIT")) Then
                ShowMessage("今月の送信上限を超えるため送信できません", 1)
                Exit Sub
            End If
            If ShowMessage("友だち全員に送信しますか？", 2) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
            ' An empty result means the broadcast failed, and nothing is recorded.
            If LineBroadcastMessage(AccessToken, "", TextBoxMessage.Text, New List(Of emoji)) = "" Then
                ShowMessage("送信できませんでした", 1)
                Exit Sub
            End If
            ' The history is written only after a successful broadcast. If it fails, the failure
            ' is shown but the text is still cleared.
            If RecordAdd("DataLineDeliveryMessage", Now, "DELIVERY_MESSAGE", TextBoxMessage.Text, "IMAGE_URL", "") = False Then
                ShowMessage("送信履歴を登録できませんでした", 1)
            End If
            TextBoxMessage.Text = ""
            ListDisplay()
        Catch ex As Exception
            ShowMessage(ex.Message, 1)
        End Try
    End Sub

    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
