''' <summary>
''' What the member screens (会員管理) share. Member data lives at the head office, so every
''' read and write here goes there (ONLINE_MODE 1), as Menu's and QrReaderForm's MasterLineChannel
''' reads do; the channel row is the one Menu or QrReaderForm has read into ds. The members of
''' this store are the MasterLineCustomer rows of its corp, section type and section; their
''' history and the channel's messages are joined to them, so no LINE text goes into the SQL.
''' </summary>
Module MemberData

    Public Function Channel() As DataRow
        Return ds.Tables("MasterLineChannel").Rows(0)
    End Function

    '　店舗の会員（LINE_ID 順。更新は同じ順の位置で行う）
    Public Function MemberListSql() As String
        Return "SELECT * FROM MasterLineCustomer" & SectionWhere() & " ORDER BY LINE_ID"
    End Function

    Public Function MemberRead(ByVal sql As String, ByRef dsRead As DataSet, ByVal TableName As String) As Integer
        Return New InterfaceMulti().DataBaseRead(sql, dsRead, TableName, 1, False, 0)
    End Function

    Public Function MemberUpdate(ByVal sql As String, ByRef dsUpdate As DataSet, ByVal TableName As String, ByVal ActionMode As Integer) As Boolean
        Return New InterfaceMulti().DataBaseUpdate(sql, dsUpdate, TableName, ActionMode, 1, False, 0)
    End Function

    '　本部から読んで一覧に表示する
    Public Sub MemberList(ByVal DGV As DataGridView, ByVal sql As String, ByRef dsList As DataSet, ByVal TableName As String, ByVal ParamArray columns() As String)
        If MemberRead(sql, dsList, TableName) = -1 Then
            ShowMessage("本部に接続できません", 1)
            Exit Sub
        End If
        ListBind(DGV, dsList.Tables(TableName), columns)
    End Sub

    '　期間の条件（yyyyMMdd の From から To の翌日まで）
    Public Function PeriodWhere(ByVal Column As String, ByVal DayFrom As Integer, ByVal DayTo As Integer) As String
        Dim DateTo As Date = CDate(CInt(DayTo).ToString("0000/00/00")).AddDays(1)
        Return " AND " & Column & " >= '" & CInt(DayFrom).ToString("0000/00/00") & "' AND " & Column & " < '" & DateTo.ToString("yyyy/MM/dd") & "'"
    End Function

    Public Function PeriodText(ByVal DayFrom As Integer, ByVal DayTo As Integer) As String
        Return DayFrom.ToString("0000/00/00") & " ― " & DayTo.ToString("0000/00/00")
    End Function

    ''' <summary>
    ''' Adds one row of the channel's history (DataLinePointHistory, DataLineDeliveryMessage) at
    ''' Stamp; values are column names each followed by its value.
    ''' </summary>
    Public Function RecordAdd(ByVal TableName As String, ByVal Stamp As Date, ByVal ParamArray values() As Object) As Boolean
        Dim sql As String = "SELECT * FROM " & TableName & " WHERE ACCRUAL_DATE = '" & Stamp.ToString("yyyy/MM/dd HH:mm:ss") & "'"
        Dim dsNew As New DataSet
        If MemberRead(sql, dsNew, TableName) = -1 Then Return False
        dsNew.Tables(0).Clear()
        Dim row As DataRow = dsNew.Tables(0).NewRow
        row("CHANNEL_ID") = Channel()("CHANNEL_ID")
        row("ACCRUAL_DATE") = Stamp
        For i As Integer = 0 To values.Length - 1 Step 2
            row(CStr(values(i))) = values(i + 1)
        Next
        dsNew.Tables(0).Rows.Add(row)
        Return MemberUpdate(sql, dsNew, TableName, 1)
    End Function

    '　公式アカウントの友だち全員の LINE ユーザーID
    Public Function FollowerIds() As List(Of String)
        Dim ids As New List(Of String)
        Dim NextReq As String = "NextReq"
        Do
            Dim page As UserInfoList = LineFollowersGet(Channel()("ACCESS_TOKEN"), NextReq)
            ids.AddRange(page.userIds)
            NextReq = page.next
        Loop While NextReq <> ""
        Return ids
    End Function

    ''' <summary>
    ''' Registers the given LINE users as members of this store, with their LINE profile's display
    ''' name and no points.
    ''' </summary>
    Public Function MemberAdd(ByVal UserIds As IEnumerable(Of String)) As Boolean
        Dim dsNew As New DataSet
        If MemberRead(MemberListSql(), dsNew, "MasterLineCustomer") = -1 Then Return False
        dsNew.Tables(0).Clear()
        For Each userId As String In UserIds
            Dim row As DataRow = dsNew.Tables(0).NewRow
            row("CHANNEL_ID") = Channel()("CHANNEL_ID")
            row("LINE_ID") = userId
            row("DISPLAY_NAME") = LineUserInfoGet(Channel()("ACCESS_TOKEN"), userId).displayName
            row("STATUS") = "follow"
            row("POINT_BALANCE") = 0
            For Each name As String In {"CORP_CODE", "SECTYPE_CODE", "SECTION_CODE"}
                row(name) = ds.Tables("DataUser").Rows(0)(name)
            Next
            row("REGISTRATION_DATE") = Now
            row("LAST_UPDATE_DAY") = Now
            dsNew.Tables(0).Rows.Add(row)
        Next
        Return MemberUpdate(MemberListSql(), dsNew, "MasterLineCustomer", 1)
    End Function

End Module
