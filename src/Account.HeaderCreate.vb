' Loads or creates the single accounting header row for the current table, then recomputes its
' totals from the detail rows in the shared DataSet ds. The header is read from the DataHeader
' database table by corporation, section type, section, business day and table number. When
' nothing comes back, a row is built from the user, control, indicator and preset tables;
' otherwise only its update day is refreshed. After that, the guest count, start time, subtotal,
' discounts, service charge, three tax amounts, total and automatic rounding adjustment are
' derived from active detail rows (ACTIVATION_FLG 0 or 1) and written into DataHeader row 0.
' DataUser, DataControl, MasterPreset and DataDetails must be filled before the method runs.
Imports System.Data.SqlServerCe

Partial Public Class Account
    Inherits System.Windows.Forms.Form

#Region " Funktionen "

    ''' <summary>
    ''' 会計用ヘッダー作成処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subHeaderCreate()

        ' Used only for the single header read below.
        Dim oInterface As New InterfaceMulti

        Try

            Dim strSQL As String

            ' The query text is built by concatenation. Values from row 0 of DataUser and
            ' DataControl, and TABLE_NO, are placed without quotes, so each appears as a numeric
            ' literal. Both tables must hold at least one row, or the indexing throws and the
            ' Catch reports it.
            strSQL = "SELECT *"
            strSQL = strSQL & " FROM DataHeader"
            strSQL = strSQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL = strSQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL = strSQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            strSQL = strSQL & " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            strSQL = strSQL & " AND TABLE_NO = " & TABLE_NO

            ' A return of -1 leaves the method at once, before any header row is created or
            ' recalculated. Both 0 and 1 fall through to the row check, where the row count
            ' decides between creating and updating.
            Select Case oInterface.DataBaseRead(strSQL, ds, "DataHeader", -1, False, 0)
                Case -1
                    Exit Sub
                Case 0
                Case 1
            End Select

            '取引ヘッダーが存在しない場合は新規作成 
            '==========================================
            If ds.Tables("DataHeader").Rows.Count = 0 Then
                Dim drNew As DataRow

                ' NewRow uses DataHeader's schema, so the table must already have its columns even
                ' when the read returned no row; otherwise the column assignments below throw.
                drNew = ds.Tables("DataHeader").NewRow

                drNew("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
                drNew("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                drNew("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                drNew("TABLE_NO") = TABLE_NO
                ' The user id is stored as the terminal number.
                drNew("TERMINAL_NO") = ds.Tables("DataUser").Rows(0)("USER_ID")
                drNew("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0)("BUSINESS_DAY")
                ' SUMMARY_DAY is the eight-character yyyyMMdd text of ENTRY_TIME, while
                ' BUSINESS_DAY comes from DataControl, so the two can differ.
                drNew("SUMMARY_DAY") = ENTRY_TIME.ToString("yyyyMMdd")
                drNew("CHECK_NO") = 0
                drNew("TABLE_NAME") = TABLE_NAME
                Dim indicatorRows() As DataRow
                Dim guestTable As DataTable
                If ds.Tables("DataDetails").Rows.Count > 0 Then
                    Dim detailView As DataView = New DataView(ds.Tables("DataDetails"))
                    Dim distinct As Boolean = True
                    Dim columns As String() = {"GUEST_CODE", "ACTIVATION_FLG"}
                    guestTable = detailView.ToTable(distinct, columns)
                    ' Distinct is taken over (GUEST_CODE, ACTIVATION_FLG) pairs, so a guest code
                    ' with active rows under both flags 0 and 1 counts twice here. The value is
                    ' replaced by the later recount of distinct GUEST_CODE alone, which runs
                    ' whenever DataDetails has rows.
                    drNew("GUEST_NUMBER") = guestTable.Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").Count
                    ' Takes MIN(START_TIME) over active rows that have DISPLAY_KBN 1, or
                    ' DISPLAY_KBN 3 with MULTI_CODE 0. Compute returns DBNull when no row matches,
                    ' and that is stored as a null start time.
                    If IsDBNull(ds.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                        drNew("START_TIME") = DBNull.Value
                    Else
                        drNew("START_TIME") = ds.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                    End If
                Else
                    ' With no detail rows there are no guests and no start time.
                    drNew("GUEST_NUMBER") = 0
                    drNew("START_TIME") = DBNull.Value
                End If

                ' Money and discount fields start at 0 and memo fields at empty text. The totals
                ' are filled in by the recalculation that follows in either branch.
                drNew("DEPOSIT_AMOUNT") = 0
                drNew("DISCOUNT_PERCENT_CODE") = 0
                drNew("DISCOUNT_PERCENT") = 0
                drNew("DISCOUNT_PERCENT_AMOUNT") = 0
                drNew("DISCOUNT_PERCENT_MEMO") = ""
                drNew("DISCOUNT_AMOUNT_CODE") = 0
                drNew("DISCOUNT_AMOUNT") = 0
                drNew("DISCOUNT_AMOUNT_MEMO") = ""
                drNew("ADJUST_AMOUNT") = 0
                drNew("TOTAL_AMOUNT") = 0
                drNew("SUBTOTAL_AMOUNT") = 0

                'テーブル単位の割増率の適用
                indicatorRows = ds.Tables("DataIndicator").Select("CONTROL_ID = " & TABLE_NO)
                ' indicatorRows must contain at least one row for TABLE_NO. A table-level
                ' SERVICE_RATE of 0 means no override, so the preset rate is used; any other
                ' value, such as 15, replaces it. The chosen rate is stored on the header, and the
                ' recalculation reads it from there.
                If indicatorRows(0)("SERVICE_RATE") = 0 Then
                    drNew("SUBTOTAL_SERVICE_RATE") = ds.Tables("MasterPreset").Rows(0)("SERVICE_RATE")
                Else
                    drNew("SUBTOTAL_SERVICE_RATE") = indicatorRows(0)("SERVICE_RATE")
                End If
                drNew("SUBTOTAL_SERVICE_AMOUNT") = 0
                ' Consumption and the other tax rates are copied from the first MasterPreset row
                ' only when the header is new; an existing header keeps the rates it already
                ' holds.
                drNew("SUBTOTAL_CTAX_RATE") = ds.Tables("MasterPreset").Rows(0)("CTAX_RATE")
                drNew("SUBTOTAL_CTAX_AMOUNT") = 0
                drNew("SUBTOTAL_RTAX_RATE") = ds.Tables("MasterPreset").Rows(0)("RTAX_RATE")
                drNew("SUBTOTAL_RTAX_AMOUNT") = 0
                ' The three payment slots start empty: flag 0, no name, and zero amount and
                ' change.
                drNew("PAYMENT1_FLG") = 0
                drNew("PAYMENT1_NAME") = ""
                drNew("PAYMENT1_AMOUNT") = 0
                drNew("PAYMENT1_CHANGE") = 0
                drNew("PAYMENT1_MEMO") = ""
                drNew("PAYMENT2_FLG") = 0
                drNew("PAYMENT2_NAME") = ""
                drNew("PAYMENT2_AMOUNT") = 0
                drNew("PAYMENT2_CHANGE") = 0
                drNew("PAYMENT2_MEMO") = ""
                drNew("PAYMENT3_FLG") = 0
                drNew("PAYMENT3_NAME") = ""
                drNew("PAYMENT3_AMOUNT") = 0
                drNew("PAYMENT3_CHANGE") = 0
                drNew("PAYMENT3_MEMO") = ""
                drNew("ACCOUNTS_CODE") = 0
                ' Account and void dates start as DBNull rather than as a default date.
                drNew("ACCOUNTS_DATE") = DBNull.Value
                drNew("VOID_FLG") = 0
                drNew("VOID_CODE") = 0
                drNew("VOID_DATE") = DBNull.Value
                drNew("VOID_MEMO") = ""
                drNew("REPRINT_COUNT") = 0
                drNew("MEMO_AREA") = ""
                drNew("STATE_FLG") = 0
                ' AUTO_EXTEND_FLG is copied from the preset, while AUTO_ADJUST_AMOUNT starts at 0
                ' and is computed later from the preset's AUTO_ADJUST_MODE.
                drNew("AUTO_EXTEND_FLG") = ds.Tables("MasterPreset").Rows(0)("AUTO_EXTEND_FLG")
                drNew("AUTO_ADJUST_AMOUNT") = 0
                drNew("RESERVATION_NO") = RESERVATION_NO
                drNew("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                ' After Add the table holds exactly this one row, so every later Rows(0) reference
                ' on DataHeader points at it.
                ds.Tables("DataHeader").Rows.Add(drNew)

            Else

                ' For an existing header only the update day is refreshed here. Its stored rates,
                ' discount percent and discount amount are kept and feed the recalculation below.
                ' If the read returned several rows, only the first is touched.
                ds.Tables("DataHeader").Rows(0)("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

            End If

            ' Both branches recalculate the same header fields. This one runs when there are
            ' detail rows, and the Else runs when DataDetails is empty.
            If ds.Tables("DataDetails").Rows.Count > 0 Then
                Dim view As DataView
                Dim distinct As Boolean
                Dim columns As String()
                Dim dt2 As DataTable


                ' The empty check is needed because CopyToDataTable throws when it is given no
                ' rows.
                If ds.Tables("DataDetails").Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").Length = 0 Then
                    ds.Tables("DataHeader").Rows(0)("GUEST_NUMBER") = 0
                Else

                    ' Rows are first narrowed to active guests, then reduced to distinct
                    ' GUEST_CODE values. Example: active rows with guest codes 1, 1, 2 and 0 give
                    ' codes 1 and 2, so GUEST_NUMBER becomes 2.
                    view = New DataView(ds.Tables("DataDetails").Select("GUEST_CODE > 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)").CopyToDataTable)
                    distinct = True
                    columns = {"GUEST_CODE"}
                    dt2 = view.ToTable(distinct, columns)
                    ds.Tables("DataHeader").Rows(0)("GUEST_NUMBER") = dt2.Rows.Count

                End If

                ' Applies the same start-time rule as for a new header, so an existing header
                ' follows the current detail rows.
                If IsDBNull(ds.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ds.Tables("DataHeader").Rows(0)("START_TIME") = DBNull.Value
                Else
                    ds.Tables("DataHeader").Rows(0)("START_TIME") = ds.Tables("DataDetails").Compute("MIN(START_TIME)", "((MULTI_CODE = 0 AND DISPLAY_KBN = 3) OR DISPLAY_KBN = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")
                End If

                '小計の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1")) Then
                    ' SUBTOTAL_AMOUNT is the sum of AMOUNT over active rows. Rows with any other
                    ' ACTIVATION_FLG are left out of every figure below.
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0
                Else
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = CLng(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1"))
                End If

                '総合計の再計算
                '========================================
                Dim WariInTargetAmount As Integer
                ' When no active row has DISCOUNT_TARGET = 1, DISCOUNT_PERCENT_AMOUNT is set to 0.
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = 0
                Else
                    ' The SUM is converted to Integer on assignment, so a sum outside Integer
                    ' range raises an overflow that the Catch reports.
                    WariInTargetAmount = ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")

                    ' The percent applies only to DISCOUNT_TARGET rows, and CInt rounds halves to
                    ' the even value. Example: 10 percent of 5000 gives 500, while 10 percent of
                    ' 1005 gives 100.5, which is stored as 100.
                    ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT") * WariInTargetAmount / 100)
                End If

                ' WariAmount is the whole discount: the percent amount plus the fixed
                ' DISCOUNT_AMOUNT held on the header. Each service and tax base below loses a
                ' share of it in proportion to that base's part of SUBTOTAL_AMOUNT.
                Dim WariAmount As Long = ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")

                'サービス料対象額の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' No active service-target row (TO_TARGET rows excluded) means no service base
                    ' and no service charge.
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                Else
                    ' A zero subtotal is tested first, and OrElse stops there, so the division in
                    ' the Else is never by zero. A service base smaller than the whole discount
                    ' also yields 0.
                    If ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < WariAmount Then
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                    Else
                        ' Service base = S - S × WariAmount / SUBTOTAL_AMOUNT, rounded by CInt.
                        ' Example: subtotal 10000, service-target sum 8000 and discount 1000 give
                        ' 8000 - 800 = 7200.
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - ((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        ' The service charge is the base times SUBTOTAL_SERVICE_RATE percent; a
                        ' base of 7200 at rate 10 gives 720.
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100)
                    End If
                End If

                'サービス料対象内(一般課税対象)消費税額の計算
                '　消費税対象額の時で計算
                Dim ctaxInAmount As Integer

                ' ctaxInAmount is the consumption tax contained in the service charge on rows that
                ' are both service and consumption-tax targets. It stays 0 when there are no such
                ' rows.
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ctaxInAmount = 0
                Else
                    'サービス料込み消費税額を、消費税対象額の時で計算
                    If ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) < CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        ' The service charge on that portion is reduced by its discount share. A
                        ' zero subtotal, or a share larger than the charge, leaves no tax.
                        ctaxInAmount = 0
                    Else
                        ' Tax is taken out of the discounted charge as an inclusive amount, rate /
                        ' (100 + rate). Example: a base sum of 8000 at service rate 10 gives 800;
                        ' a discount of 1000 on subtotal 10000 removes 80; and 720 × 10 / 110 is
                        ' about 65.45, which the Integer stores as 65.
                        ctaxInAmount = (CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) - CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))) * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))
                    End If
                End If

                '一般課税対象額の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' No active consumption-tax row (TO_TARGET rows excluded) means no
                    ' consumption-tax base and no tax, including the service-charge part.
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                Else
                    ' Unlike the service check, the discount share here is rounded by CInt before
                    ' the comparison. A zero subtotal short-circuits before the division.
                    If ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                    Else
                        ' The consumption-tax base is the target sum less its proportional
                        ' discount share. Example: sum 11000, subtotal 11000 and discount 1100
                        ' give 11000 - 1100 = 9900.
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - ((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        ' Amounts are treated as tax-inclusive, so the tax is base × rate / (100 +
                        ' rate), and then the service-charge tax in ctaxInAmount is added. A base
                        ' of 9900 at rate 10 gives 900 plus ctaxInAmount.
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))) + ctaxInAmount
                    End If
                End If

                'サービス料対象外量税対象額の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ' This base takes active rows with RTAX_TARGET 1 or TO_TARGET 1, which
                    ' includes the TO_TARGET rows that the service and consumption bases leave
                    ' out.
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                Else
                    If ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0 OrElse CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                    Else
                        ' Uses the same proportional deduction as the consumption base, with the
                        ' share rounded by CInt before it is subtracted.
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        ' Extracts the tax inclusively with SUBTOTAL_RTAX_RATE. No service-charge
                        ' portion is added to this tax.
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE") / (100 + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE")))
                    End If
                End If

                ' TOTAL_AMOUNT is the subtotal minus both discounts plus the service charge. Tax
                ' amounts are not added because they are contained in the amounts. Example: 10000
                ' - 1000 + 720 = 9720.
                ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") = ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") - (ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")) + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT")

                '自動調整額の再計算
                If IsDBNull(ds.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")) Then
                    ' A null mode is written back as 0 into the in-memory MasterPreset row, so
                    ' later reads see 0, which selects no adjustment.
                    ds.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE") = 0
                End If

                ' Modes 2 to 4 round the payable amount (TOTAL_AMOUNT plus ADJUST_AMOUNT) up to a
                ' multiple of 1000, 100 or 10. Modes 5 to 7 round it down to the same steps.
                ' AUTO_ADJUST_AMOUNT holds the difference: zero or positive when rounding up, zero
                ' or negative when rounding down. Mode 1 and any other value give 0.
                Select Case ds.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")
                    Case 1
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                    Case 2
                        ' The sum is narrowed to Integer, so a payable amount outside Integer
                        ' range raises an overflow that the Catch handles.
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' Example with 9720: multiplying by 10 ^ -3 gives 9.72, Ceiling gives 10,
                        ' and dividing by 10 ^ -3 gives 10000, so the adjustment is 280. The
                        ' Double result is rounded to the nearest integer on assignment, which
                        ' absorbs small floating-point error from 10 ^ -n.
                        Dim resultNumber As Integer = Math.Ceiling(number * 10 ^ -3) / 10 ^ -3
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 3
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' 9720 rounds up to 9800, an adjustment of 80.
                        Dim resultNumber As Integer = Math.Ceiling(number * 10 ^ -2) / 10 ^ -2
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 4
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' 9723 rounds up to 9730, an adjustment of 7.
                        Dim resultNumber As Integer = Math.Ceiling(number * 10 ^ -1) / 10 ^ -1
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 5
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' 9720 rounds down to 9000, an adjustment of -720.
                        Dim resultNumber As Integer = Math.Floor(number * 10 ^ -3) / 10 ^ -3
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 6
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' 9720 rounds down to 9700, an adjustment of -20.
                        Dim resultNumber As Integer = Math.Floor(number * 10 ^ -2) / 10 ^ -2
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 7
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        ' 9723 rounds down to 9720, an adjustment of -3.
                        Dim resultNumber As Integer = Math.Floor(number * 10 ^ -1) / 10 ^ -1
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case Else
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                End Select

            Else
                ' This repeats the computation of the branch above. With no detail rows every SUM
                ' is DBNull, so the subtotal, bases, taxes and DISCOUNT_PERCENT_AMOUNT become 0,
                ' while the stored DISCOUNT_AMOUNT is still subtracted in TOTAL_AMOUNT.
                ds.Tables("DataHeader").Rows(0)("GUEST_NUMBER") = 0
                ' With no detail rows there is no start time.
                ds.Tables("DataHeader").Rows(0)("START_TIME") = DBNull.Value

                '小計の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1")) Then
                    ' This path is the one taken here, since SUM over an empty table returns
                    ' DBNull.
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = 0
                Else
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") = CLng(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1"))
                End If

                '総合計の再計算
                '========================================
                Dim WariInTargetAmount As Integer
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = 0
                Else
                    WariInTargetAmount = ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "DISCOUNT_TARGET = 1 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")

                    ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT") * WariInTargetAmount / 100)
                End If

                ' WariAmount here equals the stored DISCOUNT_AMOUNT, because
                ' DISCOUNT_PERCENT_AMOUNT was just set to 0.
                Dim WariAmount As Long = ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")

                'サービス料対象額の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                Else
                    ' These conditions have no zero-subtotal test. The divisions are reached only
                    ' when a SUM is non-null, which an empty DataDetails does not give.
                    If CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < WariAmount Then
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = 0
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = 0
                    Else
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") = CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - ((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_TARGET_AMOUNT") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100)
                    End If
                End If

                'サービス料対象内(一般課税対象)消費税額の計算
                '　消費税対象額の時で計算
                Dim ctaxInAmount As Integer

                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ctaxInAmount = 0
                Else
                    'サービス料込み消費税額を、消費税対象額の時で計算
                    If CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) < CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        ctaxInAmount = 0
                    Else
                        ctaxInAmount = (CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) - CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "SERVICE_TARGET = 1 AND CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_RATE") / 100) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT"))) * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))
                    End If
                End If

                '一般課税対象額の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                Else
                    If CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = 0
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = 0
                    Else
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") = CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - ((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "CTAX_TARGET = 1 AND TO_TARGET = 0 AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_TARGET_AMOUNT") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE") / (100 + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_CTAX_RATE"))) + ctaxInAmount
                    End If
                End If

                'サービス料対象外量税対象額の再計算
                '========================================
                If IsDBNull(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) Then
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                    ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                Else
                    If CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) < CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")) Then
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = 0
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = 0
                    Else
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") = CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)") - CInt((CInt(ds.Tables("DataDetails").Compute("SUM(AMOUNT)", "(RTAX_TARGET = 1 OR TO_TARGET = 1) AND (ACTIVATION_FLG = 0 OR ACTIVATION_FLG = 1)")) * WariAmount) / ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT")))
                        ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_AMOUNT") = CInt(ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_TARGET_AMOUNT") * ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE") / (100 + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_RTAX_RATE")))
                    End If
                End If

                ' With every other figure at 0, TOTAL_AMOUNT is minus DISCOUNT_AMOUNT; a stored
                ' fixed discount of 500 gives -500, and the auto adjustment below starts from
                ' that.
                ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") = ds.Tables("DataHeader").Rows(0)("SUBTOTAL_AMOUNT") - (ds.Tables("DataHeader").Rows(0)("DISCOUNT_PERCENT_AMOUNT") + ds.Tables("DataHeader").Rows(0)("DISCOUNT_AMOUNT")) + ds.Tables("DataHeader").Rows(0)("SUBTOTAL_SERVICE_AMOUNT")

                '自動調整額の再計算
                If IsDBNull(ds.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")) Then
                    ds.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE") = 0
                End If

                ' Uses the same rounding table as the detail-row branch. A payable amount of 0
                ' gives an adjustment of 0 in every mode.
                Select Case ds.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE")
                    Case 1
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                    Case 2
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim resultNumber As Integer = Math.Ceiling(number * 10 ^ -3) / 10 ^ -3
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 3
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim resultNumber As Integer = Math.Ceiling(number * 10 ^ -2) / 10 ^ -2
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 4
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim resultNumber As Integer = Math.Ceiling(number * 10 ^ -1) / 10 ^ -1
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 5
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim resultNumber As Integer = Math.Floor(number * 10 ^ -3) / 10 ^ -3
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 6
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim resultNumber As Integer = Math.Floor(number * 10 ^ -2) / 10 ^ -2
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case 7
                        Dim number As Integer = CLng(ds.Tables("DataHeader").Rows(0)("TOTAL_AMOUNT") + ds.Tables("DataHeader").Rows(0)("ADJUST_AMOUNT"))
                        Dim resultNumber As Integer = Math.Floor(number * 10 ^ -1) / 10 ^ -1
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = resultNumber - number
                    Case Else
                        ds.Tables("DataHeader").Rows(0)("AUTO_ADJUST_AMOUNT") = 0
                End Select
            End If

        Catch ex As Exception
            ' Any exception, such as a missing DataIndicator row or an overflow, is shown as a
            ' message and the method returns. Fields already assigned keep their new values, and a
            ' new header row not yet added is discarded.
            ShowMessage(ex.Message, 0)
        End Try

    End Sub

#End Region

End Class
