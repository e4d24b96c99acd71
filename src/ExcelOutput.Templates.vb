' Fills Excel templates kept in the user's My Documents folder from database reads and saves each
' result there as a new workbook; it also copies a DataGridView into a fresh workbook. Sample1
' reads the active staff of the user's section, then, per staff member, reads that month's
' attendance records, copies the attendance template sheet under the staff name and writes start
' and end times into day rows. Sample2 takes payment rows the caller has already placed in the
' shared dataset's DataStaffPayment table, joins them with staff bank details, and writes one
' transfer row per staff member. Both depend on GlobalInformation.ds holding a first row in
' DataUser and MasterPreset, and they read query results back from that same dataset. Their return
' values run opposite ways: Sample1 returns False only when the workbook was saved, while Sample2
' returns True only when it was saved.
Imports System.IO
Imports ClosedXML.Excel

Partial Public Class ExcelOutput

    ''' <summary>
    ''' 勤怠.xlsxからコピー
    ''' 年月分.勤怠明細.xlsxへ出力
    ''' 　勤怠
    '''		年
    '''		月
    '''		氏名
    '''		日付
    '''		開始
    '''		終了
    ''' </summary>
    ''' <param name="YEAR">年</param>
    ''' <param name="MONTH">月</param>
    ''' <returns></returns>
    Private Function Sample1(ByVal YEAR As Integer, ByVal MONTH As Integer) As Boolean
        ' Every database read in this method goes through this instance, passing the shared
        ' dataset and the table name that the later code reads from.
        Dim iMulti As New InterfaceMulti

        Try
            ' Stays True until the save succeeds, so any early exit or failure reports True.
            Dim Ret As Boolean = True
            '開始日付
            Dim dtpfrom As Date = DateSerial(YEAR, MONTH, 1)
            '翌月日付
            Dim dtpnext As Date = dtpfrom.AddMonths(1)
            '終了日付
            Dim dtpto As Date = dtpnext.AddDays(-1)

            '他アプリケーションが利用しているExcelファイル名と同じファイル名を指定すると例外が発生する
            Dim filename As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "勤怠.xlsx"
            'ファイルが存在しない
            If File.Exists(filename) = False Then Return True
            '利用しているExcelファイル名と同じファイル名を指定すると例外が発生する
            Dim output As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & YEAR & "年" & MONTH & "月分." & "勤怠明細." & GlobalInformation.ds.Tables("MasterPreset").Rows(0)("SECTION_NAME") & ".xlsx"
            ' Any earlier output is deleted first; if another program holds it open, Delete throws
            ' and the outer Catch shows the message.
            If File.Exists(output) Then
                File.Delete(output)
            End If

            Dim sSQL As String
            sSQL = "SELECT *"
            sSQL &= " FROM MasterStaff"
            ' The corporate, section-type and section codes come from the first DataUser row and
            ' are appended unquoted, so they must be numeric. Staff with STAFF_FLG 1 or with any
            ' EXT_DAY are excluded.
            sSQL &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sSQL &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sSQL &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sSQL &= " AND NOT STAFF_FLG = 1"
            sSQL &= " AND EXT_DAY IS NULL"

            ' Only a result of -1 from the read stops the method; every other value carries on to
            ' the template.
            Select Case iMulti.DataBaseRead(sSQL, GlobalInformation.ds, "MasterStaff", -1, False, 0)
                Case -1
                    Return True
            End Select
            Using wb As New XLWorkbook(filename)

                For Each Row In GlobalInformation.ds.Tables("MasterStaff").Rows
                    '統合
                    sSQL = "SELECT *"
                    sSQL &= " FROM DataBudgetResults"
                    sSQL &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    sSQL &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    sSQL &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    ' BUSINESS_DAY is compared as an eight-digit yyyyMMdd integer, so MONTH 4
                    ' keeps values from yyyy0401 to yyyy0430.
                    sSQL &= " AND BUSINESS_DAY >= " & CInt(dtpfrom.ToString("yyyyMMdd"))
                    sSQL &= " AND BUSINESS_DAY <= " & CInt(dtpto.ToString("yyyyMMdd"))
                    sSQL &= " AND STAFF_CODE = " & Row("STAFF_CODE")
                    sSQL &= " AND BR_FLG = 1"
                    sSQL &= " AND NOT START_TIME IS NULL"
                    sSQL &= " AND NOT END_TIME IS NULL"

                    ' DataBudgetResults is read again for each staff member, so the inner loop
                    ' sees only the current person's records.
                    Select Case iMulti.DataBaseRead(sSQL, GlobalInformation.ds, "DataBudgetResults", -1, False, 0)
                        Case -1
                            Return True
                    End Select

                    ' Sheets are named by STAFF_NAME, and ClosedXML rejects a duplicate sheet
                    ' name. Two staff with the same name therefore throw into the outer Catch, and
                    ' nothing is saved.
                    wb.Worksheet("勤怠").CopyTo(Row("STAFF_NAME"))
                    Dim ws = wb.Worksheet(Row("STAFF_NAME"))
                    ws.Cell("A3").Value = YEAR
                    ws.Cell("D3").Value = MONTH
                    ws.Cell("D19").Value = ""
                    ws.Cell("G19").Value = Row("STAFF_NAME")

                    ' The day row is the day part of BUSINESS_DAY plus 22: characters 7–8 of
                    ' yyyyMM15 give 15, which writes to row 37, so days 1–31 fill rows 23–53. A
                    ' second record for the same day overwrites the first.
                    For Each dRow In GlobalInformation.ds.Tables("DataBudgetResults").Rows
                        '日付
                        ws.Cell("C" & CInt(Mid(dRow("BUSINESS_DAY"), 7, 2)) + 22).Value = "出勤"
                        '開始
                        Dim d As Integer = (CDate(dRow("END_TIME")).Date - CDate(dRow("START_TIME")).Date).Days
                        ' The end time's hour gets 24 added for each day it lies past the
                        ' start, so a shift from 22:00 to 02:30 the next day is written as 26:30.
                        ws.Cell("D" & CInt(Mid(dRow("BUSINESS_DAY"), 7, 2)) + 22).Value = CDate(dRow("START_TIME")).Hour.ToString("00") & ":" & CDate(dRow("START_TIME")).Minute.ToString("00")
                        '終了
                        ws.Cell("E" & CInt(Mid(dRow("BUSINESS_DAY"), 7, 2)) + 22).Value = (CDate(dRow("END_TIME")).Hour + (d * 24)).ToString("00") & ":" & CDate(dRow("END_TIME")).Minute.ToString("00")
                    Next
                Next

                '表SheetをDelete
                Try
                    ' The template sheet is removed only after every copy has been made from it. A
                    ' failure here or in the save is shown in a message and leaves Ret True.
                    wb.Worksheet("勤怠").Delete()
                    wb.SaveAs(output)
                    ' Cleared only after SaveAs returns, which makes the method's final Return
                    ' False reachable.
                    Ret = False
                Catch ex As Exception
                    Dim msgSave As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
                    msgSave.ShowDialog()
                    msgSave.Close()
                    msgSave.Dispose()
                End Try

            End Using

            '行追加できてない
            If Ret Then Return True

        Catch ex As Exception
            ' Catches anything thrown before the inner Try, such as a failed Delete, CopyTo or
            ' cell write. It shows the message and reports True.
            Dim msgFRM As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            msgFRM.ShowDialog()
            msgFRM.Close()
            msgFRM.Dispose()
            '次の処理に行くの気持ち悪いから・・・・
            Return True
        End Try

        ' Reached only when the workbook was saved, so False here means success.
        Return False
    End Function
    ''' <summary>
    ''' 報酬振込
    ''' </summary>
    ''' <returns></returns>
    Public Function Sample2(ByVal YEAR As Integer, ByVal MONTH As Integer, ByVal DAY As Integer) As Boolean
        Dim iMulti As New InterfaceMulti

        ' Returns False without touching any file when the caller has not loaded DataStaffPayment
        ' or has loaded no rows.
        Try
            '支給データが無い
            If IsNothing(GlobalInformation.ds.Tables("DataStaffPayment")) Then Return False
            '支給データが無い
            If GlobalInformation.ds.Tables("DataStaffPayment").Rows.Count = 0 Then Return False

            'テンプレートファイル名
            Dim filename As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "報酬振込基本データ.xlsm"
            ' A missing macro-enabled template means nothing is written, and the method reports
            ' False.
            If File.Exists(filename) = False Then Return False
            '出力ファイル名
            Dim output As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & YEAR & "年" & MONTH & "月" & DAY & "日" & ".報酬振込." & GlobalInformation.ds.Tables("MasterPreset").Rows(0)("SECTION_NAME") & ".xlsm"
            ' The previous output for the same year, month, day and section is removed before the
            ' new one is saved.
            If File.Exists(output) Then
                File.Delete(output)
            End If

            Dim ssql As String
            'マスター読込
            ssql = "SELECT MasterStaff.STAFF_CODE, MasterStaff.STAFF_NAME, MasterStaffPayment.BANK_CODE, MasterStaffPayment.BRANCH_CODE, MasterStaffPayment.BANK_ACCOUNT_FLG, MasterStaffPayment.BANK_ACCOUNT_NO, MasterStaffPayment.BANK_ACCOUNT_NAME"
            ' The inner join drops staff who have no MasterStaffPayment row carrying all four
            ' matching keys. The WHERE clause keeps only staff of the user's section who have
            ' BACK_07 set to 1 and no EXT_DAY.
            ssql &= " FROM MasterStaff INNER JOIN"
            ssql &= " MasterStaffPayment ON"
            ssql &= " MasterStaff.CORP_CODE = MasterStaffPayment.CORP_CODE"
            ssql &= " AND MasterStaff.SECTYPE_CODE = MasterStaffPayment.SECTYPE_CODE"
            ssql &= " AND MasterStaff.SECTION_CODE = MasterStaffPayment.SECTION_CODE"
            ssql &= " AND MasterStaff.STAFF_CODE = MasterStaffPayment.STAFF_CODE"
            ssql &= " WHERE MasterStaff.CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("CORP_CODE")
            ssql &= " AND MasterStaff.SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            ssql &= " AND MasterStaff.SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ssql &= " AND MasterStaff.BACK_07 = 1"
            ssql &= " AND MasterStaff.EXT_DAY IS NULL"

            Select Case iMulti.DataBaseRead(ssql, GlobalInformation.ds, "MasterStaff", -1, False, 0)
                Case -1
                    ' A failed read returns False, like the other failures.
                    Return False
            End Select

            Using wb As New XLWorkbook(filename)
                ' Only the month and day go into the sheet; the year appears only in the output
                ' file name.
                Dim ws = wb.Worksheet("データ")

                ws.Cell("C2").Value = MONTH
                ws.Cell("C3").Value = DAY

                ' Counts the staff actually written, so the first one lands on row 9 and skipped
                ' staff leave no gap.
                Dim iIndex As Integer = 0
                For Each Row In GlobalInformation.ds.Tables("MasterStaff").Rows
                    ' Staff with no payment row where KINTAI_02 is above zero are skipped. When
                    ' several rows match, only the first is used.
                    Dim drs As DataRow() = GlobalInformation.ds.Tables("DataStaffPayment").Select("KINTAI_02 > 0 AND STAFF_CODE = " & Row("STAFF_CODE"))
                    If drs.Length = 0 Then Continue For

                    iIndex += 1
                    Dim Syaei As Decimal = 0
                    ' Gross pay is the sum of SHIKYU_01 through SHIKYU_16, and the next loop sums
                    ' deductions from KOUJO_01 through KOUJO_16.
                    For I As Integer = 1 To 16
                        Syaei += drs(0).Item("SHIKYU_" & I.ToString("00"))
                    Next
                    Dim Kouje As Decimal = 0
                    For I As Integer = 1 To 16
                        Kouje += drs(0).Item("KOUJO_" & I.ToString("00"))
                    Next
                    ' The transfer amount is gross minus deductions: 300000 paid less 45000
                    ' deducted writes 255000 to column I.
                    Dim Tekiyou As Decimal = Syaei - Kouje

                    '銀行データ
                    ws.Cell("C" & iIndex + 8).Value = Row("BANK_CODE")
                    ' Bank fields fill columns C and E through H, leaving column D untouched.
                    ws.Cell("E" & iIndex + 8).Value = Row("BRANCH_CODE")
                    ws.Cell("F" & iIndex + 8).Value = Row("BANK_ACCOUNT_FLG")
                    ws.Cell("G" & iIndex + 8).Value = Row("BANK_ACCOUNT_NO")
                    ws.Cell("H" & iIndex + 8).Value = Row("BANK_ACCOUNT_NAME")
                    '振込額
                    ws.Cell("I" & iIndex + 8).Value = Tekiyou
                    '別管理手数料
                    ws.Cell("J" & iIndex + 8).Value = 0
                    '依頼人コード
                    ws.Cell("N" & iIndex + 8).Value = GlobalInformation.ds.Tables("MasterPreset").Rows(0)("SECTION_NAME")
                    '振込人名
                    ws.Cell("O" & iIndex + 8).Value = Row("STAFF_NAME")

                Next

                wb.SaveAs(output)
            End Using

            ' True is returned only after SaveAs has completed.
            Return True

        Catch ex As Exception
            Dim msgFRM As New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            msgFRM.ShowDialog()
            msgFRM.Close()
            msgFRM.Dispose()
            '次の処理に行くの気持ち悪いから・・・・
            Return False
        End Try

    End Function

    ''' <summary>
    ''' DatagridviewのデータをExcelに出力
    ''' </summary>
    ''' <param name="grd"></param>
    ''' <param name="filename"></param>
    ''' <param name="sheetname"></param>
    ''' <returns></returns>
    Public Function ExcelList(ByVal grd As DataGridView, ByVal filename As String, ByVal sheetname As String) As Boolean

        Try

            ' ClosedXML uses the DataTable's name as the worksheet name when the table is added,
            ' so sheetname becomes the sheet's title.
            Dim dt As New DataTable(sheetname)
            For Each column In grd.Columns
                ' Columns with a blank header get no table column, so the table can be narrower
                ' than the grid.
                If column.HeaderText = "" Then Continue For
                dt.Columns.Add(column.HeaderText)
            Next
            For Each row In grd.Rows
                dt.Rows.Add()
                ' Grid cell c goes to table column c-1, starting from cell 1. Values line up with
                ' their headers only when the single blank-header column is the grid's first one.
                For c As Integer = 1 To row.Cells.Count - 1
                    dt.Rows(dt.Rows.Count - 1).Item(c - 1) = row.Cells(c).Value
                Next
            Next

            Using wb As New XLWorkbook()
                wb.Worksheets.Add(dt)
                ' Only the file name is supplied by the caller; the folder is always My Documents.
                wb.SaveAs(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & filename)
            End Using

            Return True

        Catch ex As Exception
            ' Unlike the two template methods, any failure here is silent and is reported only
            ' through the False result.
            Return False
        End Try

    End Function


End Class
