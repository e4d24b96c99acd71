' Refreshes the table-indicator screen by loading header, detail, indicator, sales-header and
' staff-grade rows into the shared DataSet ds and turning them into display text. The filters use
' the corp, section-type and section codes in the first DataUser row and the BUSINESS_DAY in the
' first DataControl row. ListDisplay first builds a TableList table with one formatted row per
' indicator whose CONTROL_FLG is not 1. It then fills the summary labels with day totals, averages
' and staff counts. Last, it writes text and colour into each floor-panel Label, reading the
' TableList rows built earlier, so that step must come after the loads and the TableList build.
Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything runs inside one Try, so a failed read or any exception stops the remaining steps
    ''' partway. Labels already written keep their new values, and the rest keep the values from the
    ''' previous pass.
    ''' </summary>
    Private Sub ListDisplay()
        Dim MyMulti As New InterfaceMulti
        Dim SelectStr As String
        Dim TotalSales As Integer
        Dim AdjustTotal As Integer
        Dim AutoAdjustTotal As Integer
        Dim TotalCustomer As Integer
        Dim AvgCustomer As Integer
        Dim TotalBill As Integer
        Dim AvgBill As Integer

        Dim WSales As Integer
        Dim WAdjustTotal As Integer
        Dim WAutoAdjustTotal As Integer

        Dim SSales As Integer
        Dim SAdjustTotal As Integer
        Dim SAutoAdjustTotal As Integer
        Dim SCustomer As Integer
        Dim SAvgPrice As Integer
        Dim SBill As Integer
        Dim SAvgBill As Integer
        Dim CalcBill As Integer
        Dim DrCalc() As DataRow
        Dim dr1 As DataRow
        Dim WorkTimeSpan As TimeSpan
        Dim drsc As DataRow()
        Dim NowDate As DateTime
        Dim TotalWorkingTime As Integer
        Dim drCalc1 As DataRow()
        Dim drCalc2 As DataRow()
        Dim drCalc3 As DataRow()
        Dim drCalc4 As DataRow()
        Dim drCalc5 As DataRow()
        Dim drsc11 As Integer
        Dim drsc12 As Integer
        Dim drsc13 As Integer
        Dim drsc21 As Integer
        Dim drsc22 As Integer
        Dim drsc23 As Integer
        Dim drsc31 As Integer
        Dim drsc32 As Integer
        Dim drsc33 As Integer
        Dim TimeCalc2 As String
        Dim setDR As DataRow
        Dim bonustimeonly As TimeSpan
        Dim convtime As Integer

        ' Each DataBaseRead is given the table name that later Select and Compute calls use, so a
        ' table name here must match the names used in those calls.
        Try
            SelectStr = "SELECT *"
            SelectStr = SelectStr & " FROM DataHeader"
            SelectStr = SelectStr & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SelectStr = SelectStr & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SelectStr = SelectStr & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            SelectStr = SelectStr & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            ' A result of -1 leaves the Try at once, without a message, and skips every later load
            ' and label update. Case 0 and any other value carry on to the next step.
            Select Case MyMulti.DataBaseRead(SelectStr, ds, "DataHeader", -1, False, 0)
                Case -1
                    Exit Try
                Case 0
            End Select

            SelectStr = "SELECT *"
            SelectStr = SelectStr & " FROM DataDetails"
            SelectStr = SelectStr & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SelectStr = SelectStr & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SelectStr = SelectStr & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            SelectStr = SelectStr & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            Select Case MyMulti.DataBaseRead(SelectStr, ds, "DataDetails", -1, False, 0)
                Case -1
                    Exit Try
                Case 0
            End Select

            ' Runs between the header and detail loads and the indicator query. The loop below
            ' reads DataDetails123, and no query in this method fills that table.
            SubDataTableCreate(ds)
            'テーブル情報を取得
            SelectStr = "SELECT *"
            ' The indicator rows are ordered by CONTROL_LABEL, so TableList rows are added in
            ' label order.
            SelectStr = SelectStr & " FROM DataIndicator"
            SelectStr = SelectStr & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SelectStr = SelectStr & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SelectStr = SelectStr & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            SelectStr = SelectStr & " ORDER BY CONTROL_LABEL"
            Select Case MyMulti.DataBaseRead(SelectStr, ds, "DataIndicator", -1, False, 0)
                Case -1
                    Exit Try
                Case 0
            End Select

            'テーブルindicatorをテーブル一覧に格納
            If fncDataSetCheck(ds, "TableList") Then
                ' When the check passes, the existing table is emptied and reused with its
                ' columns, so rows from the previous pass do not pile up.
                ds.Tables("TableList").Clear()
            Else
                ' The text columns default to "", and the panel step compares them with "". A
                ' table whose header row is missing therefore still yields a row whose detail
                ' fields are empty, not DBNull.
                ds.Tables.Add("TableList")
                ds.Tables("TableList").Columns.Add("TABLE", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("KOKYAKU", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("SHIMEI", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("NINZU", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("AMOUNT", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("KAISHI", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("SHURYO", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("NOKORI", GetType(String)).DefaultValue = ""
                ds.Tables("TableList").Columns.Add("TABLE_NO", GetType(Integer)).DefaultValue = 0
                ds.Tables("TableList").Columns.Add("START_TIME", GetType(DateTime)).DefaultValue = DBNull.Value
                ds.Tables("TableList").Columns.Add("AUTO_EXTEND_FLG", GetType(Integer)).DefaultValue = 0

            End If
            For Each dr1 In ds.Tables("DataIndicator").Rows
                'テーブル制御じゃないものは、基本的にTableListに視認性に適した形で格納する
                If dr1.Item("CONTROL_FLG") <> 1 Then
                    ' Gathers, for this table number, the header rows, the details newest END_TIME
                    ' first, the staff details, and the distinct guest names. Only the first
                    ' header row is used below.
                    drsc = ds.Tables("DataHeader").Select("TABLE_NO = " & dr1.Item("CONTROL_ID"))
                    drCalc2 = ds.Tables("DataDetails123").Select("TABLE_NO = " & dr1.Item("CONTROL_ID"), "END_TIME DESC")
                    drCalc3 = {}
                    drCalc5 = ds.Tables("DataDetails123").Select("TABLE_NO = " & dr1.Item("CONTROL_ID"))
                    ' CopyToDataTable throws when given no rows, so the staff and guest lookups
                    ' copy only when a detail exists. Otherwise they keep the empty arrays set
                    ' just above.
                    If drCalc5.Length > 0 Then
                        drCalc3 = drCalc5.CopyToDataTable().Select("SET_FLG = 10 OR SET_FLG = 11 OR SET_FLG = 13", "SET_FLG ASC")
                    End If
                    drCalc4 = {}
                    ' Guests are read in GUEST_CODE order, and ToTable with distinct over
                    ' GUEST_NAME keeps one row per name in that order.
                    drCalc1 = ds.Tables("DataDetails123").Select("TABLE_NO = " & dr1.Item("CONTROL_ID"), "GUEST_CODE ASC")
                    If drCalc1.Length > 0 Then
                        Dim dataTableTmp As DataTable = drCalc1.CopyToDataTable()
                        Dim view = New DataView(dataTableTmp)
                        Dim distinct_True As Boolean = True
                        Dim distinct_Columns As String() = {"GUEST_NAME"}
                        drCalc4 = view.ToTable(distinct_True, distinct_Columns).Select(Nothing, Nothing)
                    End If
                    ' The row is added even when no header exists. In that case only TABLE and
                    ' TABLE_NO are filled, and the rest keep their defaults.
                    setDR = ds.Tables("TableList").NewRow()
                    setDR("TABLE_NO") = dr1.Item("CONTROL_ID")
                    setDR("TABLE") = dr1.Item("CONTROL_LABEL")
                    If drsc.Length > 0 Then
                        ' Joins guest names with commas, and any name containing ビジター is folded
                        ' into a single ビジター entry. For example, names A, ビジター1, B and ビジター2 give
                        ' "A,ビジター,B".
                        For Each dr2 In drCalc4
                            If setDR("KOKYAKU") = "" Then
                                If dr2("GUEST_NAME").ToString.Contains("ビジター") Then
                                    If Not setDR("KOKYAKU").ToString.Contains("ビジター") Then
                                        setDR("KOKYAKU") = "ビジター"
                                    End If
                                Else
                                    setDR("KOKYAKU") = dr2("GUEST_NAME")
                                End If
                            Else
                                If dr2("GUEST_NAME").ToString.Contains("ビジター") Then
                                    If Not setDR("KOKYAKU").ToString.Contains("ビジター") Then
                                        setDR("KOKYAKU") = setDR("KOKYAKU") & ",ビジター"
                                    End If
                                Else
                                    setDR("KOKYAKU") = setDR("KOKYAKU") & "," & dr2("GUEST_NAME")
                                End If
                            End If
                        Next
                        ' Joins staff names with commas and wraps SET_FLG 13 entries in
                        ' parentheses. With the ascending sort, rows with flags 10, 11 and 13 for
                        ' X, Y and Z give "X,Y,(Z)".
                        For Each dr2 In drCalc3
                            If setDR("SHIMEI") = "" Then
                                If dr2("SET_FLG") = 13 Then
                                    setDR("SHIMEI") = "(" & dr2("STAFF_NAME") & ")"
                                Else
                                    setDR("SHIMEI") = dr2("STAFF_NAME")
                                End If
                            Else
                                If dr2("SET_FLG") = 13 Then
                                    setDR("SHIMEI") = setDR("SHIMEI") & ",(" & dr2("STAFF_NAME") & ")"
                                Else
                                    setDR("SHIMEI") = setDR("SHIMEI") & "," & dr2("STAFF_NAME")
                                End If

                            End If
                        Next
                        setDR("NINZU") = drsc(0).Item("GUEST_NUMBER") & "名"
                        ' The displayed amount adds the header's total, manual adjustment and
                        ' automatic adjustment. For example, 12000 + (-500) + 1000 shows as
                        ' "12,500円".
                        setDR("AMOUNT") = CInt(drsc(0).Item("TOTAL_AMOUNT") + drsc(0).Item("ADJUST_AMOUNT") + drsc(0).Item("AUTO_ADJUST_AMOUNT")).ToString("#,0") & "円"
                        ' Start, end and remaining time are filled only when the table has detail
                        ' rows. Without details, KAISHI stays empty and the panel shows no time
                        ' part.
                        If drCalc2.Length > 0 Then
                            If IsDBNull(drsc(0).Item("START_TIME")) Then
                                setDR("KAISHI") = ""
                            Else
                                setDR("KAISHI") = CDate(drsc(0).Item("START_TIME")).ToString("HH:mm")
                            End If
                            setDR("SHURYO") = ""
                            setDR("NOKORI") = ""
                            ' Because details are ordered by END_TIME descending, the first one
                            ' that qualifies gives the latest end. It must have a start, a start
                            ' different from its end, a positive DEFAULT_MINUTE and SET_FLG 1.
                            ' TIME_LEFT -15 becomes "-15分", and 1234 becomes "1,234分".
                            For i = 0 To drCalc2.Length - 1
                                If Not IsDBNull(drCalc2(i).Item("START_TIME")) AndAlso drCalc2(i).Item("START_TIME") <> drCalc2(i).Item("END_TIME") AndAlso drCalc2(i).Item("DEFAULT_MINUTE") > 0 AndAlso drCalc2(i).Item("SET_FLG") = 1 Then
                                    setDR("SHURYO") = CDate(drCalc2(i).Item("END_TIME")).ToString("HH:mm")
                                    setDR("NOKORI") = CInt(drCalc2(i).Item("TIME_LEFT")).ToString("#,0分")
                                    Exit For
                                End If
                            Next
                        End If
                        ' START_TIME and AUTO_EXTEND_FLG are kept as raw values. The panel step
                        ' uses AUTO_EXTEND_FLG to choose the green colour.
                        setDR("START_TIME") = drsc(0).Item("START_TIME")
                        setDR("AUTO_EXTEND_FLG") = drsc(0).Item("AUTO_EXTEND_FLG")

                    End If
                    ds.Tables("TableList").Rows.Add(setDR)

                End If

            Next
            SelectStr = "SELECT *"
            SelectStr = SelectStr & " FROM DataSalesHeader"
            SelectStr = SelectStr & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SelectStr = SelectStr & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SelectStr = SelectStr & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            SelectStr = SelectStr & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            Select Case MyMulti.DataBaseRead(SelectStr, ds, "DataSalesHeader", -1, False, 0)
                Case -1
                    Exit Try
                Case 0
            End Select

            ' Day totals count only rows with VOID_FLG = 0. Compute's SUM returns DBNull when no
            ' rows match, so all totals stay 0 unless at least one such row exists.
            TotalSales = 0
            AdjustTotal = 0
            AutoAdjustTotal = 0
            TotalCustomer = 0
            AvgCustomer = 0
            TotalBill = 0
            AvgBill = 0
            If ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count > 0 Then
                TotalSales = ds.Tables("DataSalesHeader").Compute("SUM(TOTAL_AMOUNT)", "VOID_FLG = 0")
                AdjustTotal = ds.Tables("DataSalesHeader").Compute("SUM(ADJUST_AMOUNT)", "VOID_FLG = 0")
                AutoAdjustTotal = ds.Tables("DataSalesHeader").Compute("SUM(AUTO_ADJUST_AMOUNT)", "VOID_FLG = 0")
                ' Sales include both kinds of adjustment, and both averages below divide this
                ' adjusted total.
                TotalSales = TotalSales + AdjustTotal + AutoAdjustTotal
                TotalCustomer = ds.Tables("DataSalesHeader").Compute("SUM(GUEST_NUMBER)", "VOID_FLG = 0")
                If TotalCustomer = 0 Then
                    AvgCustomer = 0
                Else
                    ' Fix truncates the floating quotient toward zero. For example, 100000 sales
                    ' over 7 guests gives 14285.
                    AvgCustomer = CInt(Fix(TotalSales / TotalCustomer))
                End If
                ' The bill count is the number of rows that are not voided.
                TotalBill = ds.Tables("DataSalesHeader").Select("VOID_FLG = 0").Count
                If TotalBill = 0 Then
                    AvgBill = 0
                Else
                    AvgBill = CInt(Fix(TotalSales / TotalBill))
                End If
            End If

            WSales = 0
            WAdjustTotal = 0
            WAutoAdjustTotal = 0
            SSales = 0
            SAdjustTotal = 0
            SAutoAdjustTotal = 0
            SCustomer = 0
            SAvgPrice = 0
            SBill = 0
            SAvgBill = 0
            CalcBill = 0
            ' These figures come from DataHeader with no filter. The row-count check keeps Compute
            ' from returning DBNull into an Integer.
            If ds.Tables("DataHeader").Rows.Count > 0 Then
                WSales = ds.Tables("DataHeader").Compute("SUM(TOTAL_AMOUNT)", Nothing)
                WAdjustTotal = ds.Tables("DataHeader").Compute("SUM(ADJUST_AMOUNT)", Nothing)
                WAutoAdjustTotal = ds.Tables("DataHeader").Compute("SUM(AUTO_ADJUST_AMOUNT)", Nothing)
                WSales = WSales + WAdjustTotal + WAutoAdjustTotal
                ' Each average is computed only when its divisor is not 0, and otherwise stays at
                ' the 0 set above.
                SCustomer = ds.Tables("DataHeader").Compute("SUM(GUEST_NUMBER)", Nothing)
                If SCustomer <> 0 Then
                    SAvgPrice = CInt(Fix(WSales / SCustomer))
                End If
                SBill = ds.Tables("DataHeader").Rows.Count
                If SBill <> 0 Then
                    SAvgBill = CInt(Fix(WSales / SBill))
                End If
            End If

            'スタッフマスタ情報を取得
            SelectStr = "SELECT *"
            ' Staff rows are filtered by the same section and business day as the sales data.
            SelectStr = SelectStr & " FROM DataStaffGrade"
            SelectStr = SelectStr & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SelectStr = SelectStr & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SelectStr = SelectStr & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            SelectStr = SelectStr & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
            Select Case MyMulti.DataBaseRead(SelectStr, ds, "DataStaffGrade", -1, False, 0)
                Case -1
                    Exit Try
                Case 0
            End Select

            ' One timestamp is taken for all staff, so every running shift is measured against the
            ' same moment.
            NowDate = Now()
            For Each dr In ds.Tables("DataStaffGrade").Rows
                If dr.Item("STAFF_FLG") = 1 Then
                    ' For STAFF_FLG 1 rows that have started but not ended, WORKING_TIME in the
                    ' in-memory row is overwritten with minutes so far, rounded down to a
                    ' 30-minute step. For example, 95 minutes gives Fix(3.17) * 30 = 90.
                    If Not IsDBNull(dr.Item("START_TIME")) AndAlso IsDBNull(dr.Item("END_TIME")) Then
                        bonustimeonly = NowDate.Subtract(CDate(dr.Item("START_TIME")))
                        dr.Item("WORKING_TIME") = Fix(bonustimeonly.TotalMinutes / 30) * 30
                    End If
                End If
            Next
            TotalWorkingTime = 0

            ' SUM returns DBNull when no STAFF_FLG 1 row has a value, so every sum below is
            ' checked before it is assigned and otherwise stays 0.
            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 1")) Then
                TotalWorkingTime = ds.Tables("DataStaffGrade").Compute("SUM(WORKING_TIME)", "STAFF_FLG = 1")
            End If
            ' Minutes become hours through TimeSpan, and CInt rounds to the nearest whole number
            ' with halves going to the even one. So 90 minutes gives 2 hours, and 150 minutes also
            ' gives 2.
            WorkTimeSpan = New TimeSpan(0, TotalWorkingTime, 0)
            TotalWorkingTime = CInt(WorkTimeSpan.TotalHours)

            Dim Allowance As Integer = 0
            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(ALLOWANCE)", "STAFF_FLG = 1")) Then
                Allowance = ds.Tables("DataStaffGrade").Compute("SUM(ALLOWANCE)", "STAFF_FLG = 1")
            End If
            Dim CompanionBack As Integer = 0

            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(COMPANION_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                CompanionBack = ds.Tables("DataStaffGrade").Compute("SUM(COMPANION_BACK_AMOUNT)", "STAFF_FLG = 1")
            End If
            Dim NominationBack As Integer = 0

            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                NominationBack = ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_BACK_AMOUNT)", "STAFF_FLG = 1")
            End If
            Dim NominationInsideBack As Integer = 0

            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_INSIDE_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                NominationInsideBack = ds.Tables("DataStaffGrade").Compute("SUM(NOMINATION_INSIDE_BACK_AMOUNT)", "STAFF_FLG = 1")
            End If
            Dim BottleBack As Integer = 0

            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(BOTTLE_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                BottleBack = ds.Tables("DataStaffGrade").Compute("SUM(BOTTLE_BACK_AMOUNT)", "STAFF_FLG = 1")
            End If
            Dim DrinkBack As Integer = 0

            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(DRINK_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                DrinkBack = ds.Tables("DataStaffGrade").Compute("SUM(DRINK_BACK_AMOUNT)", "STAFF_FLG = 1")
            End If
            Dim OrderBack As Integer = 0

            If Not IsDBNull(ds.Tables("DataStaffGrade").Compute("SUM(ORDER_BACK_AMOUNT)", "STAFF_FLG = 1")) Then
                OrderBack = ds.Tables("DataStaffGrade").Compute("SUM(ORDER_BACK_AMOUNT)", "STAFF_FLG = 1")
            End If
            ' Estimated pay is whole working hours times the preset hourly wage, plus allowance
            ' and every back amount. It needs a row in MasterPreset.
            Dim TotalPayment As Integer = TotalWorkingTime * ds.Tables("MasterPreset").Rows(0).Item("ASSUMED_HOURLY_WAGE") + Allowance + CompanionBack + NominationBack + NominationInsideBack + BottleBack + DrinkBack + OrderBack

            ' Counts staff for each STAFF_FLG of 1, 2 and 3. The first count per flag has a
            ' planned start but no actual start. The second has started and not ended. The third
            ' has started at all.
            drsc11 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 1 AND NOT START_TIME_PLAN IS NULL AND START_TIME IS NULL").Count
            drsc12 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 1 AND NOT START_TIME IS NULL AND END_TIME IS NULL").Count
            drsc13 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 1 AND NOT START_TIME IS NULL").Count
            drsc21 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 2 AND NOT START_TIME_PLAN IS NULL AND START_TIME IS NULL").Count
            drsc22 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 2 AND NOT START_TIME IS NULL AND END_TIME IS NULL").Count
            drsc23 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 2 AND NOT START_TIME IS NULL").Count
            drsc31 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 3 AND NOT START_TIME_PLAN IS NULL AND START_TIME IS NULL").Count
            drsc32 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 3 AND NOT START_TIME IS NULL AND END_TIME IS NULL").Count
            drsc33 = ds.Tables("DataStaffGrade").Select("STAFF_FLG = 3 AND NOT START_TIME IS NULL").Count

            ' BUSINESS_DAY is a yyyyMMdd integer. The "0000/00/00" format inserts the slashes so
            ' CDate can parse it, and the date is then shown as month/day.
            Label2.Text = CDate(CInt(ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")).ToString("0000/00/00")).ToString("MM/dd")    '営業日
            Label5.Text = CInt(ds.Tables("DataControl").Rows(0).Item("BUDGET_AMOUNT")).ToString("#,0") '予算値
            Label7.Text = TotalSales.ToString("#,0")    '売上実績
            Label15.Text = TotalBill.ToString("#,0")    '伝票数実績
            Label17.Text = AvgBill.ToString("#,0")    '客単価実績
            Label11.Text = TotalCustomer.ToString("#,0")    '客数実績
            Label13.Text = AvgCustomer.ToString("#,0")    '平均予算実績'表示対象外　■
            ' ACCOUNT_MODE chooses which staff flags are counted. Mode 1 uses flag 1 only, mode 2
            ' uses flags 2 and 3, and any other value adds all three.
            Select Case ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE")
                Case 1
                    Label9.Text = drsc11.ToString("#,0名")
                Case 2
                    Label9.Text = (drsc21 + drsc31).ToString("#,0名")
                Case Else
                    Label9.Text = (drsc11 + drsc21 + drsc31).ToString("#,0名")
            End Select
            '平均タイムチャージ'表示対象外　■
            Select Case ds.Tables("MasterPreset").Rows(0).Item("ACCOUNT_MODE")
                ' The same mode rule applies here, but to staff who have started and not yet
                ' ended.
                Case 1
                    Label35.Text = drsc12.ToString("#,0名")    '人数実績
                Case 2
                    Label35.Text = (drsc22 + drsc32).ToString("#,0名")    '人数実績
                Case Else
                    Label35.Text = (drsc12 + drsc22 + drsc32).ToString("#,0名")    '人数実績
            End Select

            '補助指標テーブル
            '商品別平均単価'表示対象外　■
            Label23.Text = SBill.ToString("#,0")    '利用組数
            Label25.Text = SCustomer.ToString("#,0")    '人数計

            ' Only indicators on this form's FLOOR_NO with CONTROL_FLG 0 get a panel label.
            ' CONTROL_FLG 1 rows never have a TableList row.
            drCalc = ds.Tables("DataIndicator").Select("FLOOR_NO = " & FLOOR_NO & " AND CONTROL_FLG = 0")
            For Each dr1 In drCalc
                ' The panel control is looked up by the name equal to CONTROL_ID, and it must
                ' exist and be a Label. Otherwise the With target is Nothing, and the exception
                ' goes to the Catch.
                With TryCast(PanelIndicator.Controls(CInt(dr1("CONTROL_ID")).ToString), Label)
                    ' Text is set to the plain label first. It is then rebuilt at the end of the
                    ' pass from the pieces gathered in TimeCalc2.
                    .Text = dr1("CONTROL_LABEL")
                    ' Each pass starts from a table's own blue, so a warning colour from an earlier
                    ' pass does not stay once the time is no longer short or overrun.
                    .BackColor = Color.RoyalBlue

                    ' TimeCalc2 collects the detail pieces, each with a full-width space in front.
                    ' The leading space is trimmed when the text is assembled.
                    TimeCalc2 = ""
                    drsc = ds.Tables("TableList").Select("TABLE_NO = " & CInt(dr1("CONTROL_ID")))

                    If drsc.Length > 0 Then
                        If drsc(0).Item("KOKYAKU") <> "" Then   'guest_name
                            TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("KOKYAKU")
                        End If
                        If drsc(0).Item("SHIMEI") <> "" Then
                            TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("SHIMEI")
                        End If
                        ' A party size of "0名" is treated like an empty one and left out.
                        If drsc(0).Item("NINZU") <> "0名" AndAlso drsc(0).Item("NINZU") <> "" Then
                            TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("NINZU")
                        End If
                        If drsc(0).Item("AMOUNT") <> "" Then
                            TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("AMOUNT")
                        End If
                        If drsc(0).Item("NOKORI") <> "" Then
                            '残り時間がマイナスなら色を赤色にする。
                            convtime = CInt(Replace(Replace(drsc(0).Item("NOKORI"), "分", ""), ",", ""))

                            ' The remaining minutes are parsed back from the formatted text by
                            ' stripping "分" and ",". For example, "-1,234分" becomes -1234.
                            If convtime < 0 Then

                                If drsc(0).Item("KAISHI") <> "" Then
                                    ' Overrun is shown as a positive count. For example, NOKORI
                                    ' "-15分" displays as "超過 15分", and the label turns red unless
                                    ' auto-extend makes it light green.
                                    TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("KAISHI") & "～" & drsc(0).Item("SHURYO") & "　超過 " & (CInt(Replace(Replace(drsc(0).Item("NOKORI"), "分", ""), ",", "")) * -1).ToString("#,0分")
                                End If
                                If drsc(0).Item("AUTO_EXTEND_FLG") = 1 Then
                                    .BackColor = Color.LightGreen
                                Else
                                    .BackColor = Color.Red
                                End If
                            ElseIf convtime < 11 Then
                                ' From 0 to 10 minutes left, the label turns yellow unless
                                ' auto-extend is on. The colour is set even when no start time is
                                ' shown.
                                If drsc(0).Item("KAISHI") <> "" Then
                                    TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("KAISHI") & "～" & drsc(0).Item("SHURYO") & "　残り " & drsc(0).Item("NOKORI")
                                End If
                                If drsc(0).Item("AUTO_EXTEND_FLG") = 1 Then
                                    .BackColor = Color.LightGreen
                                Else
                                    .BackColor = Color.Yellow
                                End If
                            Else
                                ' With 11 or more minutes left, the default blue stays. Green is
                                ' applied only when a start time exists and auto-extend is on.
                                If drsc(0).Item("KAISHI") <> "" Then
                                    TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("KAISHI") & "～" & drsc(0).Item("SHURYO") & "　残り " & drsc(0).Item("NOKORI")
                                    If drsc(0).Item("AUTO_EXTEND_FLG") = 1 Then
                                        .BackColor = Color.LightGreen
                                    End If
                                End If
                            End If

                        Else
                            ' With no remaining time known, only the start time with an open end
                            ' is shown, such as "HH:mm～".
                            If drsc(0).Item("KAISHI") <> "" Then
                                TimeCalc2 = TimeCalc2 & "　" & drsc(0).Item("KAISHI") & "～"
                                If drsc(0).Item("AUTO_EXTEND_FLG") = 1 Then
                                    .BackColor = Color.LightGreen
                                End If
                            End If
                        End If
                    End If

                    ' Labels with no details show only their label text. Otherwise the details go
                    ' on a second line.
                    If TimeCalc2 = "" Then
                        .Text = dr1("CONTROL_LABEL")
                    Else
                        .Text = dr1("CONTROL_LABEL") & vbCrLf & Trim(TimeCalc2)
                    End If

                End With
            Next

        Catch ex As Exception
            ' Any exception in the pass shows its message in a modal MessageFormBox, which is
            ' closed and disposed once it returns.
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0
                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try
    End Sub

End Class
