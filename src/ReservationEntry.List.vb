' Builds the data behind the reservation screen for the period between the dates shown on
' ButtonFrom and ButtonTo. ListDisplay first widens that period to whole weeks and lays it out as
' a DataTable with one Sunday-to-Saturday row per week. It then loads the reservations of the
' first DataUser row's corporation, section type and section for that widened range. From them it
' writes each day's counts of open, visited and cancelled reservations into the day's display
' column, and stores the table in the shared DataSet ds as CalendarList. The cell currently chosen
' in DataGridViewDaily picks one day, whose reservations are read into ds as DataReservation. Both
' grids are then rebound, the earlier position is selected again and SelectClearDisplay runs,
' while any exception ends in a modal message box.
Partial Public Class ReservationEntry
    Inherits Form

    ''' <summary>
    ''' 選択されている予定日に該当する期間の予定一覧を作成します。
    ''' </summary>
    Private Sub ListDisplay()

        '共通クラス定義
        Dim MainCom As New InterfaceMulti
        ' Holds the result of each MainCom.DataBaseRead call: -1 ends the sub at once without
        ' touching the grids, and 0, marked as no match, carries on.
        Dim iRes As Integer

        ' Everything from parsing the button text to rebinding the grids runs in this block, so an
        ' unparsable date, a failed query or an out-of-range row lookup is reported through the
        ' message form in the Catch instead of leaving the method.
        Try

            '==========
            'カレンダーデータテーブル作成
            '==========
            Dim dtCalendar As New DataTable
            ' dtCalendar gets one row per displayed week: Month and WeekOfMonth first, then a
            ' Date, a Value and a DisplayValue column for each weekday from Sunday to Saturday.
            Dim dcCalendar As DataColumn
            ' drCalendar is the week row being filled; NewRow only creates it detached, and it
            ' joins dtCalendar when the next week starts or after the loop ends.
            Dim drCalendar As DataRow

            'カレンダー表データテーブルの作成
            dcCalendar = dtCalendar.Columns.Add("Month", GetType(Integer))
            ' These defaults give new rows 0 in the numeric columns, DBNull in every date and an
            ' empty string in every text column until the loop below fills them.
            dcCalendar.DefaultValue = 0
            dcCalendar = dtCalendar.Columns.Add("WeekOfMonth", GetType(Integer))
            dcCalendar.DefaultValue = 0

            '日曜日
            dcCalendar = dtCalendar.Columns.Add("Sunday", GetType(Date))
            ' The count loop further down reads all seven date cells of each row with CDate, and
            ' CDate of DBNull throws, so every row has to end up holding all seven dates.
            dcCalendar.DefaultValue = DBNull.Value
            dcCalendar = dtCalendar.Columns.Add("SundayValue", GetType(String))
            dcCalendar.DefaultValue = ""
            dcCalendar = dtCalendar.Columns.Add("SundayDisplayValue", GetType(String))
            dcCalendar.DefaultValue = ""

            '月曜日
            dcCalendar = dtCalendar.Columns.Add("Monday", GetType(Date))
            dcCalendar.DefaultValue = DBNull.Value
            dcCalendar = dtCalendar.Columns.Add("MondayValue", GetType(String))
            dcCalendar.DefaultValue = ""
            dcCalendar = dtCalendar.Columns.Add("MondayDisplayValue", GetType(String))
            dcCalendar.DefaultValue = ""

            '火曜日
            dcCalendar = dtCalendar.Columns.Add("Tuesday", GetType(Date))
            dcCalendar.DefaultValue = DBNull.Value
            dcCalendar = dtCalendar.Columns.Add("TuesdayValue", GetType(String))
            dcCalendar.DefaultValue = ""
            dcCalendar = dtCalendar.Columns.Add("TuesdayDisplayValue", GetType(String))
            dcCalendar.DefaultValue = ""

            '水曜日
            dcCalendar = dtCalendar.Columns.Add("Wednesday", GetType(Date))
            dcCalendar.DefaultValue = DBNull.Value
            dcCalendar = dtCalendar.Columns.Add("WednesdayValue", GetType(String))
            dcCalendar.DefaultValue = ""
            dcCalendar = dtCalendar.Columns.Add("WednesdayDisplayValue", GetType(String))
            dcCalendar.DefaultValue = ""

            '木曜日
            dcCalendar = dtCalendar.Columns.Add("Thursday", GetType(Date))
            dcCalendar.DefaultValue = DBNull.Value
            dcCalendar = dtCalendar.Columns.Add("ThursdayValue", GetType(String))
            dcCalendar.DefaultValue = ""
            dcCalendar = dtCalendar.Columns.Add("ThursdayDisplayValue", GetType(String))
            dcCalendar.DefaultValue = ""

            '金曜日
            dcCalendar = dtCalendar.Columns.Add("Friday", GetType(Date))
            dcCalendar.DefaultValue = DBNull.Value
            dcCalendar = dtCalendar.Columns.Add("FridayValue", GetType(String))
            dcCalendar.DefaultValue = ""
            dcCalendar = dtCalendar.Columns.Add("FridayDisplayValue", GetType(String))
            dcCalendar.DefaultValue = ""

            '土曜日
            dcCalendar = dtCalendar.Columns.Add("Saturday", GetType(Date))
            dcCalendar.DefaultValue = DBNull.Value
            dcCalendar = dtCalendar.Columns.Add("SaturdayValue", GetType(String))
            dcCalendar.DefaultValue = ""
            dcCalendar = dtCalendar.Columns.Add("SaturdayDisplayValue", GetType(String))
            dcCalendar.DefaultValue = ""

            '週移行値(週の起算となる日曜日までの日数を-1あるいは+1した物)
            Dim iWeek As Integer = 0

            '表示前の日数取得
            Dim iStartWeek As Integer = CInt(Replace(ButtonFrom.Text, "/", ""))
            ' The button text is read as yyyy/MM/dd: stripping the slashes and parsing gives an
            ' eight-digit number, and the custom format 0000/00/00 puts the slashes back so CDate
            ' can read it. Weekday returns 1 for Sunday up to 7 for Saturday, and each case sets
            ' iWeek to 1 minus that value, so a Wednesday (4) gives -3.
            Select Case Weekday(CDate(iStartWeek.ToString("0000/00/00")))
                Case 1
                    iWeek = 0
                Case 2
                    iWeek = -1
                Case 3
                    iWeek = -2
                Case 4
                    iWeek = -3
                Case 5
                    iWeek = -4
                Case 6
                    iWeek = -5
                Case 7
                    iWeek = -6
            End Select

            '表示後の日付調整値
            Dim iWeek2 As Integer = 0
            '表示後の日数取得
            Dim iEndWeek As Integer = CInt(Replace(ButtonTo.Text, "/", ""))
            ' iWeek2 is the matching step forward to the Saturday that ends the To date's week, 7
            ' minus the weekday value: a Thursday (5) gives +2 and a Saturday gives 0.
            Select Case Weekday(CDate(iEndWeek.ToString("0000/00/00")))
                Case 1
                    iWeek2 = 6
                Case 2
                    iWeek2 = 5
                Case 3
                    iWeek2 = 4
                Case 4
                    iWeek2 = 3
                Case 5
                    iWeek2 = 2
                Case 6
                    iWeek2 = 1
                Case 7
                    iWeek2 = 0
            End Select

            'カレンダー開始日(予定開始日から起算した起算日の日曜日)
            Dim dtStart As Date = CDate(CInt(Replace(ButtonFrom.Text, "/", "")).ToString("0000/00/00")).AddDays(iWeek)
            'カレンダー終了日(予定終了日を含む週の土曜日)
            Dim endDate As Date = CDate(CInt(Replace(ButtonTo.Text, "/", "")).ToString("0000/00/00")).AddDays(iWeek2)
            '表示日数取得
            Dim iDateDiff As Integer = CInt(DateDiff(DateInterval.Day, dtStart, endDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))

            '表示する日の日付用変数
            Dim dt As Date = dtStart

            '行データ追加フラグ
            Dim cFlg As Boolean = False
            '週チェック
            Dim iWeekOfMonth As Integer = 0

            ' dtStart and endDate now frame whole weeks, so iDateDiff + 1, the inclusive day
            ' count, is a multiple of seven: a Wednesday-to-Thursday period within one week moves
            ' back 3 days and forward 2, giving dtStart and endDate 6 days apart and 7 passes. The
            ' week arguments given to DateDiff only matter for week intervals, not for this day
            ' count. On pass D the loop handles dtStart plus D - 1 days, since dt is recomputed
            ' from dtStart at the end of each pass. iWeekOfMonth holds the Sunday-based week
            ' number of the open row, and 0 means no row has been opened yet.
            drCalendar = Nothing

            '表示する日数分、カレンダーテーブルに行追加
            For D As Integer = 1 To iDateDiff + 1

                '最初の日なら行追加
                If iWeekOfMonth = 0 Then

                    'その日の週取得
                    iWeekOfMonth = CInt(DatePart("ww", dt, FirstDayOfWeek.Sunday, FirstWeekOfYear.FirstFullWeek))

                    '行追加
                    drCalendar = dtCalendar.NewRow '新しい行を取得

                    ' cFlg records that a detached row exists, so the row still open when the loop
                    ' ends is added after it.
                    cFlg = True '新しい行を追加した事をマーク
                    drCalendar("Month") = dt.Month

                    '年間通し週取得
                    iWeekOfMonth = CInt(DatePart("ww", dt, FirstDayOfWeek.Sunday, FirstWeekOfYear.FirstFullWeek))

                    '曜日毎列にセット
                    Select Case Weekday(dt)
                        ' On the first pass dt equals dtStart, which the shift above made a
                        ' Sunday, so the Sunday column is the one written here.
                        Case 1
                            drCalendar("Sunday") = dt
                        Case 2
                            drCalendar("Monday") = dt
                        Case 3
                            drCalendar("Tuesday") = dt
                        Case 4
                            drCalendar("Wednesday") = dt
                        Case 5
                            drCalendar("Thursday") = dt
                        Case 6
                            drCalendar("Friday") = dt
                        Case 7
                            drCalendar("Saturday") = dt
                    End Select
                ElseIf iWeekOfMonth = CInt(DatePart("ww", dt, FirstDayOfWeek.Sunday, FirstWeekOfYear.FirstFullWeek)) Then

                    '曜日毎列にセット
                    Select Case Weekday(dt)
                        ' Same week number as the open row: the day only fills its weekday column
                        ' in that row, and no new row is started.
                        Case 1
                            drCalendar("Sunday") = dt
                        Case 2
                            drCalendar("Monday") = dt
                        Case 3
                            drCalendar("Tuesday") = dt
                        Case 4
                            drCalendar("Wednesday") = dt
                        Case 5
                            drCalendar("Thursday") = dt
                        Case 6
                            drCalendar("Friday") = dt
                        Case 7
                            drCalendar("Saturday") = dt
                    End Select
                Else

                    'その日の週取得
                    iWeekOfMonth = CInt(DatePart("ww", dt, FirstDayOfWeek.Sunday, FirstWeekOfYear.FirstFullWeek))
                    ' A different week number means the previous row is complete; it must be added
                    ' before drCalendar is replaced, or that week would be lost. With Sunday as
                    ' the first day, the number changes when the loop reaches a Sunday.
                    dtCalendar.Rows.Add(drCalendar)   'カレンダー表に行追加
                    drCalendar = dtCalendar.NewRow '新しい行を取得

                    cFlg = True '新しい行を追加した事をマーク
                    drCalendar("Month") = dt.Month
                    ' WeekOfMonth receives the Sunday-based week of the year from DatePart, not a
                    ' week within the month.
                    drCalendar("WeekOfMonth") = CInt(DatePart("ww", dt, FirstDayOfWeek.Sunday, FirstWeekOfYear.FirstFullWeek))

                    '曜日毎列にセット
                    Select Case Weekday(dt)
                        Case 1
                            drCalendar("Sunday") = dt
                        Case 2
                            drCalendar("Monday") = dt
                        Case 3
                            drCalendar("Tuesday") = dt
                        Case 4
                            drCalendar("Wednesday") = dt
                        Case 5
                            drCalendar("Thursday") = dt
                        Case 6
                            drCalendar("Friday") = dt
                        Case 7
                            drCalendar("Saturday") = dt
                    End Select
                End If

                'カウントコントロール
                dt = dtStart.AddDays(D)

            Next

            ' Rows are only added when the next week begins, so the last week's row is still
            ' detached at this point and is added here.
            If cFlg = True Then
                'カレンダー表に行追加
                dtCalendar.Rows.Add(drCalendar)
            End If


            '==========
            '基本データを作成（ヘッダーのカレンダー表示に使用）
            '==========
            Dim cMySql As String = "SELECT *"
            ' These rows feed the per-day counts in the calendar, not the reservation list; the
            ' filter values are taken from the first row of the DataUser table in
            ' GlobalInformation.ds.
            cMySql += " FROM DataReservation"
            cMySql += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            cMySql += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            cMySql += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' BUSINESS_DAY is compared as a yyyyMMdd number, and the two NOT conditions keep both
            ' ends inclusive. Reservations on dtStart and endDate, and on the padding days outside
            ' the chosen period, are therefore counted as well.
            cMySql += " AND (NOT BUSINESS_DAY < " & dtStart.ToString("yyyyMMdd")
            cMySql += " AND NOT BUSINESS_DAY > " & endDate.ToString("yyyyMMdd") & ")"
            ' The counts below come from Select filters and do not depend on this order.
            cMySql += " ORDER BY BUSINESS_DAY ASC, TABLE_NO ASC, START_TIME ASC"

            ' The rows are stored in ds under DataReservationBase; on -1 the sub leaves before
            ' CalendarList or either grid is updated.
            iRes = MainCom.DataBaseRead(cMySql, ds, "DataReservationBase", -1, False, 0)
            If iRes = -1 Then Exit Sub
            ' An empty result still continues: every day then takes the branch that adds four bare
            ' line breaks.
            If iRes = 0 Then
                '該当なし
            End If

            '==========
            'カレンダー作成
            '==========
            Dim drRow As DataRow
            ' drSelect only tells whether a day has any reservation at all; iDisplayMonthes is
            ' reused as the count for each of the three categories.
            Dim drSelect As DataRow()
            Dim iDisplayMonthes As Integer

            ' Each week row gets seven display strings built the same way. Each starts with the
            ' day of the month and then adds exactly four line breaks in total, with up to three
            ' count lines between them, so every cell has the same height whatever the counts are.
            For Each drRow In dtCalendar.Rows

                '1　日
                '抽出日のデータが存在したら、件数を取得
                drSelect = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Sunday")).ToString("yyyyMMdd"))
                ' The day of the month replaces the empty default and heads the cell.
                drRow("SundayDisplayValue") = CDate(drRow("Sunday")).Day
                ' For example, a day with one open reservation and two rows with VISIT_DATE set
                ' becomes the day, two breaks, 予約 1件, one break, 来店 2件, and one more break
                ' standing in for the missing 取消 line.
                If drSelect.Length > 0 Then

                    ' Open reservations are rows with neither VISIT_DATE nor CANCEL_DATE set. The
                    ' same filter is run once to decide and again to build the text.
                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Sunday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("SundayDisplayValue") &= vbCrLf & vbCrLf & "予約 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Sunday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        ' With no open reservations the two breaks are still added, so the 来店 and
                        ' 取消 lines stay on the same lines of the cell as in other days.
                        drRow("SundayDisplayValue") &= vbCrLf & vbCrLf
                    End If

                    ' The visited and cancelled filters are independent of each other, so a row
                    ' with both dates set is counted in both lines.
                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Sunday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("SundayDisplayValue") &= vbCrLf & "来店 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Sunday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("SundayDisplayValue") &= vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Sunday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("SundayDisplayValue") &= vbCrLf & "取消 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Sunday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("SundayDisplayValue") &= vbCrLf
                    End If

                Else
                    ' A day with no reservations gets the same four breaks, keeping its cell as
                    ' tall as the others.
                    drRow("SundayDisplayValue") &= vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf
                End If

                '2　月
                '抽出日のデータが存在したら、件数を取得
                drSelect = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Monday")).ToString("yyyyMMdd"))
                ' Monday through Saturday repeat the Sunday steps on their own columns; a change
                ' to the text layout has to be made in all seven blocks, or the cells stop lining
                ' up.
                drRow("MondayDisplayValue") = CDate(drRow("Monday")).Day
                If drSelect.Length > 0 Then

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Monday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("MondayDisplayValue") &= vbCrLf & vbCrLf & "予約 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Monday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("MondayDisplayValue") &= vbCrLf & vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Monday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("MondayDisplayValue") &= vbCrLf & "来店 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Monday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("MondayDisplayValue") &= vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Monday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("MondayDisplayValue") &= vbCrLf & "取消 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Monday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("MondayDisplayValue") &= vbCrLf
                    End If

                Else
                    drRow("MondayDisplayValue") &= vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf
                End If


                '3　火
                '抽出日のデータが存在したら、件数を取得
                drSelect = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Tuesday")).ToString("yyyyMMdd"))
                ' Tuesday block: same filters and the same four-break layout as Sunday, on the
                ' Tuesday columns.
                drRow("TuesdayDisplayValue") = CDate(drRow("Tuesday")).Day
                If drSelect.Length > 0 Then

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Tuesday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("TuesdayDisplayValue") &= vbCrLf & vbCrLf & "予約 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Tuesday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("TuesdayDisplayValue") &= vbCrLf & vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Tuesday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("TuesdayDisplayValue") &= vbCrLf & "来店 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Tuesday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("TuesdayDisplayValue") &= vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Tuesday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("TuesdayDisplayValue") &= vbCrLf & "取消 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Tuesday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("TuesdayDisplayValue") &= vbCrLf
                    End If

                Else
                    drRow("TuesdayDisplayValue") &= vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf
                End If

                '4　水
                '抽出日のデータが存在したら、件数を取得
                drSelect = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Wednesday")).ToString("yyyyMMdd"))
                ' Wednesday block: same filters and the same four-break layout as Sunday, on the
                ' Wednesday columns.
                drRow("WednesdayDisplayValue") = CDate(drRow("Wednesday")).Day
                If drSelect.Length > 0 Then

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Wednesday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("WednesdayDisplayValue") &= vbCrLf & vbCrLf & "予約 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Wednesday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("WednesdayDisplayValue") &= vbCrLf & vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Wednesday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("WednesdayDisplayValue") &= vbCrLf & "来店 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Wednesday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("WednesdayDisplayValue") &= vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Wednesday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("WednesdayDisplayValue") &= vbCrLf & "取消 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Wednesday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("WednesdayDisplayValue") &= vbCrLf
                    End If

                Else
                    drRow("WednesdayDisplayValue") &= vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf
                End If

                '5　木
                '抽出日のデータが存在したら、件数を取得
                drSelect = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Thursday")).ToString("yyyyMMdd"))
                ' Thursday block: same filters and the same four-break layout as Sunday, on the
                ' Thursday columns.
                drRow("ThursdayDisplayValue") = CDate(drRow("Thursday")).Day
                If drSelect.Length > 0 Then

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Thursday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("ThursdayDisplayValue") &= vbCrLf & vbCrLf & "予約 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Thursday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("ThursdayDisplayValue") &= vbCrLf & vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Thursday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("ThursdayDisplayValue") &= vbCrLf & "来店 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Thursday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("ThursdayDisplayValue") &= vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Thursday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("ThursdayDisplayValue") &= vbCrLf & "取消 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Thursday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("ThursdayDisplayValue") &= vbCrLf
                    End If

                Else
                    drRow("ThursdayDisplayValue") &= vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf
                End If

                '6　金
                '抽出日のデータが存在したら、件数を取得
                drSelect = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Friday")).ToString("yyyyMMdd"))
                ' Friday block: same filters and the same four-break layout as Sunday, on the
                ' Friday columns.
                drRow("FridayDisplayValue") = CDate(drRow("Friday")).Day
                If drSelect.Length > 0 Then

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Friday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("FridayDisplayValue") &= vbCrLf & vbCrLf & "予約 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Friday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("FridayDisplayValue") &= vbCrLf & vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Friday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("FridayDisplayValue") &= vbCrLf & "来店 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Friday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("FridayDisplayValue") &= vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Friday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("FridayDisplayValue") &= vbCrLf & "取消 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Friday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("FridayDisplayValue") &= vbCrLf
                    End If

                Else
                    drRow("FridayDisplayValue") &= vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf
                End If

                '7　土
                '抽出日のデータが存在したら、件数を取得
                drSelect = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Saturday")).ToString("yyyyMMdd"))
                ' Saturday is the last block of the row; once it is written, all seven display
                ' values of the week are complete.
                drRow("SaturdayDisplayValue") = CDate(drRow("Saturday")).Day
                If drSelect.Length > 0 Then

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Saturday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("SaturdayDisplayValue") &= vbCrLf & vbCrLf & "予約 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Saturday")).ToString("yyyyMMdd") & " AND VISIT_DATE IS NULL AND CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("SaturdayDisplayValue") &= vbCrLf & vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Saturday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("SaturdayDisplayValue") &= vbCrLf & "来店 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Saturday")).ToString("yyyyMMdd") & " AND NOT VISIT_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("SaturdayDisplayValue") &= vbCrLf
                    End If

                    iDisplayMonthes = ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Saturday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length
                    If iDisplayMonthes > 0 Then
                        drRow("SaturdayDisplayValue") &= vbCrLf & "取消 " & ds.Tables("DataReservationBase").Select("BUSINESS_DAY = " & CDate(drRow("Saturday")).ToString("yyyyMMdd") & " AND NOT CANCEL_DATE IS NULL", Nothing).Length.ToString & "件"
                    Else
                        drRow("SaturdayDisplayValue") &= vbCrLf
                    End If

                Else
                    drRow("SaturdayDisplayValue") &= vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf &
                                                    vbCrLf
                End If

            Next

            'カレンダー表のDataTableName設定
            dtCalendar.TableName = "CalendarList"

            'カレンダーを保持するテーブルがあれば削除して作り直す
            If fncDataSetCheck(ds, "CalendarList") Then ds.Tables.Remove("CalendarList")
            ' DataSet.Tables.Add throws when a table of the same name is already in ds, so an
            ' earlier CalendarList is removed first. This lets ListDisplay run again for a new
            ' period.
            ds.Tables.Add(dtCalendar)


            '==========
            'データグリッド生成
            '==========
            dtNewData = ds.Tables("DataReservationBase").Clone
            ' dtNewData takes the columns of DataReservationBase without any of its rows, then
            ' gets one blank row.
            drRow = dtNewData.NewRow
            dtNewData.Rows.Add(drRow)

            Dim iCol As Integer = -1
            Dim iRow As Integer = -1

            '選択されているセルの座標を取得
            For Each oCell As DataGridViewCell In DataGridViewDaily.SelectedCells
                ' Only CurrentCell is read, once per selected cell, so with at least one cell
                ' selected the result is the current cell's position. With nothing selected both
                ' stay -1.
                iCol = DataGridViewDaily.CurrentCell.ColumnIndex
                iRow = DataGridViewDaily.CurrentCell.RowIndex
            Next

            '予定一覧表示
            cMySql = "SELECT *"
            cMySql += " FROM DataReservation"
            ' The list query uses the same corporation, section type and section as the base
            ' query, but narrows it to a single business day.
            cMySql += " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            cMySql += " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            cMySql += " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            If iCol > -1 Then
                ' Grid column n is read as table column n * 3 + 2, because dtCalendar starts with
                ' Month and WeekOfMonth and then holds three columns per day: 0 gives 2 (Sunday)
                ' and 3 gives 11 (Wednesday). The daily grid must show the seven days Sunday
                ' first, and any column added to dtCalendar ahead of the day groups, or a fourth
                ' column per day, shifts this mapping. The row and column come from the grid as it
                ' was before rebinding but are looked up in the table just built, so the same
                ' position points to whatever date now sits there; the period and date buttons,
                ' which change the range, clear the choice first.
                cMySql += " AND BUSINESS_DAY = " & CDate(ds.Tables("CalendarList").Rows(iRow).Item(iCol * 3 + 2)).ToString("yyyyMMdd")
            Else
                ' With no cell chosen the filter is BUSINESS_DAY = 0, a value no yyyyMMdd date
                ' equals, so no day's reservations are read for the list.
                cMySql += " AND BUSINESS_DAY = 0"
            End If
            ' Within the chosen day the list is ordered by table number and then start time.
            cMySql += " ORDER BY TABLE_NO ASC, START_TIME ASC"

            ' The day's rows go into ds as DataReservation for DataGridView1. On -1 the sub leaves
            ' before either grid is rebound, although CalendarList has already been replaced in
            ' ds.
            iRes = MainCom.DataBaseRead(cMySql, ds, "DataReservation", -1, False, 0)
            If iRes = -1 Then Exit Sub
            If iRes = 0 Then
                '該当なし
            End If

            ' The list grid is rebound first, then the daily grid from the new CalendarList. The
            ' daily grid's selection is set only after its own rebinding, at the saved row and
            ' column.
            subDataGridView1(DataGridView1, ds.Tables("DataReservation"))
            subDataGridViewDaily(DataGridViewDaily, ds.Tables("CalendarList"))
            If iCol > -1 Then
                DataGridViewDaily.Rows(iRow).Cells(iCol).Selected = True
            End If

            ' SelectClearDisplay runs last, once both grids hold their new data.
            SelectClearDisplay()

        Catch ex As Exception
            ' ErrorToString with no argument returns the message of the current Err, which
            ' entering this Catch sets from the exception.
            Dim sRtn As String = ErrorToString()
            Dim MessageForm As New MessageFormBox
            MessageForm.MessageText = sRtn
            MessageForm.MessageMode = 0
            ' ShowDialog blocks until the box is closed, and a form shown this way is not disposed
            ' when it closes, hence the explicit Close and Dispose.
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()
        End Try

    End Sub

End Class
