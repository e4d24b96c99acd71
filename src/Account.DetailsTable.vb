' Builds the DataDetailsDisplay table behind the menu grid from the DataDetails table in the
' form's dataset ds, after ModuleGlobalAccount.SubscriptionSetting has run. Parent detail rows
' (PARENTS_FLG = 1) are reduced to one row per distinct combination of multi, guest, staff,
' display and target keys. Each of those rows is then filled from the matching detail rows, and
' set items also get an end time and the minutes left up to ENTRY_TIME. The rows are put into a
' fixed order, stored in ds under a fixed name and shown through subDataGridViewMenu.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices
Imports System.Web.Services
Imports System.Web
Imports System.ServiceModel
Imports Newtonsoft.Json
Imports System.Drawing
Imports System.Net.Mime.MediaTypeNames
Imports ClosedXML.Excel
Imports e2j_net
Imports OpenCvSharp.Internal.Vectors.CvVectors
Imports Insiders
Imports OpenCvSharp

Partial Public Class Account
    Inherits System.Windows.Forms.Form

#Region "宣言"
#End Region

#Region "処理部"

#Region "データテーブル作成"
    Private Sub subDataTableCreate()

        ' Any exception stops the build at that point, and its message is shown in a message box.
        Try

            'サブスクリプションレコードの設定
            Call ModuleGlobalAccount.SubscriptionSetting()

            Dim dvCopyData As DataView
            ' CopyToDataTable throws on an empty row sequence, so with no parent rows an empty
            ' clone of DataDetails is used instead; the clone keeps the schema, so ToTable below
            ' still finds every key column.
            If ds.Tables("DataDetails").Select("PARENTS_FLG = 1", Nothing).Length > 0 Then
                dvCopyData = New DataView(ds.Tables("DataDetails").Select("PARENTS_FLG = 1", Nothing).CopyToDataTable)
            Else
                dvCopyData = New DataView(ds.Tables("DataDetails").Clone)
            End If
            Dim bolDistinct As Boolean = True
            Dim strColumns() As String = {"MULTI_FLG", "MULTI_CODE", "MULTI_NAME",
                                          "GUEST_CODE", "GUEST_NAME", "STAFF_CODE", "STAFF_NAME",
                                          "DISPLAY_KBN", "GROUP_NO", "SET_FLG", "SERVICE_TARGET",
                                          "CTAX_TARGET", "RTAX_TARGET", "DISCOUNT_TARGET", "TO_TARGET"}
            ' Passing True makes ToTable keep one row per distinct combination of the fifteen key
            ' columns; for example, three parent rows for the same guest, staff and item collapse
            ' into one.
            Dim dtCopyData As DataTable = dvCopyData.ToTable(bolDistinct, strColumns)
            ' These aggregate columns are added after the key rows already exist, and DefaultValue
            ' is set only after Add, so the existing rows can hold DBNull here; the IsDBNull
            ' checks in the loop below handle that.
            dtCopyData.Columns.Add("LINE_NO", GetType(Double)).DefaultValue = 0
            dtCopyData.Columns.Add("QUANTITY", GetType(Double)).DefaultValue = 0
            dtCopyData.Columns.Add("AMOUNT", GetType(Int64)).DefaultValue = 0
            dtCopyData.Columns.Add("START_TIME", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCopyData.Columns.Add("END_TIME", GetType(DateTime)).DefaultValue = DBNull.Value
            dtCopyData.Columns.Add("DEFAULT_MINUTE", GetType(Int64)).DefaultValue = 0
            dtCopyData.Columns.Add("LAST_QUANTITY", GetType(Double)).DefaultValue = 0
            dtCopyData.Columns.Add("TIME_LEFT", GetType(Int32)).DefaultValue = 0
            dtCopyData.Columns.Add("ACTIVATION_FLG", GetType(Int32)).DefaultValue = 0

            For Each drRow As DataRow In dtCopyData.Rows

                ' One filter expression is built per key column from the current distinct row;
                ' numeric keys go in bare, and text keys are quoted with any single quote doubled,
                ' as DataTable filter syntax requires, so a name containing an apostrophe still
                ' matches.
                Dim strMultiFlg As String = String.Format("MULTI_FLG = {0}", drRow("MULTI_FLG"))
                Dim strMultiCode As String = String.Format("MULTI_CODE = {0}", drRow("MULTI_CODE"))
                Dim strMultiName As String = String.Format("MULTI_NAME = '{0}'", drRow("MULTI_NAME").ToString().Replace("'", "''"))
                Dim strGuestCode As String = String.Format("GUEST_CODE = {0}", drRow("GUEST_CODE"))
                Dim strGuestName As String = String.Format("GUEST_NAME = '{0}'", drRow("GUEST_NAME").ToString().Replace("'", "''"))
                Dim strStaffCode As String = String.Format("STAFF_CODE = {0}", drRow("STAFF_CODE"))
                Dim strStaffName As String = String.Format("STAFF_NAME = '{0}'", drRow("STAFF_NAME").ToString().Replace("'", "''"))

                Dim strDisplayKbn As String = String.Format("DISPLAY_KBN = {0}", drRow("DISPLAY_KBN"))
                Dim strGroupNo As String = String.Format("GROUP_NO = {0}", drRow("GROUP_NO"))
                Dim strSetFlg As String = String.Format("SET_FLG = {0}", drRow("SET_FLG"))
                Dim strServiceTarget As String = String.Format("SERVICE_TARGET = {0}", drRow("SERVICE_TARGET"))
                Dim strConsumptionTaxTarget As String = String.Format("CTAX_TARGET = {0}", drRow("CTAX_TARGET"))
                Dim strReducedTaxTarget As String = String.Format("RTAX_TARGET = {0}", drRow("RTAX_TARGET"))
                Dim strDiscountTarget As String = String.Format("DISCOUNT_TARGET = {0}", drRow("DISCOUNT_TARGET"))
                Dim strTotalTarget As String = String.Format("TO_TARGET = {0}", drRow("TO_TARGET"))

                'キーで検索
                Dim drSelectRow() As DataRow = {}
                Dim bolFirst As Boolean = True
                ' The search runs against the whole DataDetails table, not only the PARENTS_FLG =
                ' 1 rows the keys came from; a Nothing result leaves this key row without detail
                ' values.
                Dim CopySelectDataDetails As DataTable = GlobalInformation.DataSearchFirst(ds.Tables("DataDetails"), strMultiFlg, Nothing)
                If (IsNothing(CopySelectDataDetails)) Then
                    bolFirst = False
                End If
                ' Each further key is applied only while the previous search returned True; the
                ' first False stops the chain and leaves drSelectRow empty.
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strMultiCode, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strMultiName, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strGuestCode, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strGuestName, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strStaffCode, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strStaffName, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strDisplayKbn, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strGroupNo, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strSetFlg, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strServiceTarget, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strConsumptionTaxTarget, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strReducedTaxTarget, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strDiscountTarget, Nothing)
                If (bolFirst) Then bolFirst = GlobalInformation.DataSearch(CopySelectDataDetails, strTotalTarget, Nothing)

                ' Rows left in CopySelectDataDetails are taken in ACTIVATION_FLG descending, then
                ' LINE_NO ascending order, and this order decides the loop's results: values
                ' copied on every pass end up from the last row, and LINE_NO from the first.
                If (bolFirst) Then drSelectRow = CopySelectDataDetails.Select(Nothing, "ACTIVATION_FLG DESC, LINE_NO ASC")
                If (drSelectRow.Length > 0) Then

                    For Each drSelRow As DataRow In drSelectRow
                        If (IsDBNull(drRow("QUANTITY"))) Then drRow("QUANTITY") = 0
                        If (IsDBNull(drRow("AMOUNT"))) Then drRow("AMOUNT") = 0
                        ' Only rows with ACTIVATION_FLG 0 or 1 add to QUANTITY and AMOUNT, and
                        ' such a row passes its flag on unless the flag already held is 9 or 19;
                        ' any other flag is always copied. Example: flags 9 then 1 sum only the
                        ' second row's quantity and keep 9, while flags 1 then 0 sum both and end
                        ' with 0.
                        If (drSelRow("ACTIVATION_FLG") = 0 Or drSelRow("ACTIVATION_FLG") = 1) Then
                            drRow("QUANTITY") += drSelRow("QUANTITY")
                            drRow("AMOUNT") += drSelRow("AMOUNT")
                            If (IsDBNull(drRow("ACTIVATION_FLG"))) Then
                                drRow("ACTIVATION_FLG") = drSelRow("ACTIVATION_FLG")
                            Else
                                If (Not (drRow("ACTIVATION_FLG") = 9 Or drRow("ACTIVATION_FLG") = 19)) Then
                                    drRow("ACTIVATION_FLG") = drSelRow("ACTIVATION_FLG")
                                End If
                            End If
                        Else
                            drRow("ACTIVATION_FLG") = drSelRow("ACTIVATION_FLG")
                        End If
                        ' START_TIME, DEFAULT_MINUTE and LAST_QUANTITY are overwritten on each
                        ' pass, so they come from the last matching row; LAST_QUANTITY is that
                        ' row's own quantity, not the running sum.
                        drRow("START_TIME") = drSelRow("START_TIME")
                        drRow("DEFAULT_MINUTE") = drSelRow("DEFAULT_MINUTE")
                        drRow("LAST_QUANTITY") = drSelRow("QUANTITY")
                        ' LINE_NO is set only while it is still DBNull, so it keeps the first
                        ' matching row's line number, which later orders the display.
                        If IsDBNull(drRow("LINE_NO")) Then
                            drRow("LINE_NO") = drSelRow("LINE_NO")
                        End If
                    Next

                End If

            Next

            ' セットの時は
            For Each drRow As DataRow In dtCopyData.Rows
                ' Only set items with a nonzero MULTI_CODE get a timer; every other row has
                ' END_TIME cleared and TIME_LEFT set to 0.
                If drRow("SET_FLG") = 1 Then
                    If drRow("MULTI_CODE") = 0 Then
                        drRow("END_TIME") = DBNull.Value
                        drRow("TIME_LEFT") = 0
                    Else
                        ' The booked span is DEFAULT_MINUTE times LAST_QUANTITY minutes from
                        ' START_TIME, and TIME_LEFT subtracts the whole minutes elapsed from
                        ' START_TIME to ENTRY_TIME, dropping seconds. With 60 minutes, quantity 2
                        ' and 1 hour 35 minutes 40 seconds elapsed, END_TIME is start plus 120
                        ' minutes and TIME_LEFT is 120 - 95 = 25; it goes negative once the span
                        ' is exceeded.
                        Dim dtSetting As DateTime = CDate(drRow("START_TIME")).AddMinutes(drRow("DEFAULT_MINUTE") * drRow("LAST_QUANTITY"))
                        drRow("END_TIME") = dtSetting
                        Dim endts As TimeSpan = ENTRY_TIME.Subtract(CDate(drRow("START_TIME")))
                        drRow("TIME_LEFT") = (drRow("DEFAULT_MINUTE") * drRow("LAST_QUANTITY")) - (1440 * endts.Days + 60 * endts.Hours + endts.Minutes)
                    End If
                Else
                    drRow("END_TIME") = DBNull.Value
                    drRow("TIME_LEFT") = 0
                End If
            Next

            ' Clone copies only the schema; rows are imported in three groups below, and rows
            ' whose DISPLAY_KBN is not 1, 2 or 3 never reach the display table.
            Dim dtCopyDataDisplay As DataTable = dtCopyData.Clone
            ' All display-3 set rows collapse into one total line. Quantity and amount are summed
            ' over the rows that pass the empty-row test, then written into the last row in
            ' GUEST_CODE, LINE_NO order. That row's guest is cleared to 0 and an empty name before
            ' import, and its other columns, such as END_TIME and TIME_LEFT, stay its own; the
            ' change also lands on that row inside dtCopyData.
            Dim drSelectRows() As DataRow = dtCopyData.Select("DISPLAY_KBN = 3 AND SET_FLG = 1", "GUEST_CODE ASC, LINE_NO ASC")

            If (drSelectRows.Length > 0) Then

                Dim dblQuantity As Double = 0
                Dim intAmount As Integer = 0
                Dim drSelectRow As DataRow = Nothing
                For Each drSelectRow In drSelectRows
                    ' A row is skipped when quantity, amount, default minutes, last quantity and
                    ' flag are all 0 and START_TIME is null; the same test is used in all three
                    ' groups.
                    If Not (
        drSelectRow("QUANTITY") = 0 And
        drSelectRow("AMOUNT") = 0 And
        IsDBNull(drSelectRow("START_TIME")) And
        drSelectRow("DEFAULT_MINUTE") = 0 And
        drSelectRow("LAST_QUANTITY") = 0 And
        drSelectRow("ACTIVATION_FLG") = 0) Then
                        dblQuantity += drSelectRow("QUANTITY")
                        intAmount += drSelectRow("AMOUNT")
                    End If
                Next

                drSelectRow("GUEST_CODE") = 0
                drSelectRow("GUEST_NAME") = ""
                drSelectRow("QUANTITY") = dblQuantity
                drSelectRow("AMOUNT") = intAmount
                dtCopyDataDisplay.ImportRow(drSelectRow)

            End If

            ' Display kinds 1 and 2 come next, grouped by guest, with non-set rows before set rows
            ' within a guest, then ordered by staff and line number.
            drSelectRows = dtCopyData.Select("DISPLAY_KBN = 1 OR DISPLAY_KBN = 2", "GUEST_CODE ASC, SET_FLG ASC, STAFF_CODE ASC, LINE_NO ASC")

            If (drSelectRows.Length > 0) Then
                For Each drSelectRow As DataRow In drSelectRows
                    If Not (
        drSelectRow("QUANTITY") = 0 And
        drSelectRow("AMOUNT") = 0 And
        IsDBNull(drSelectRow("START_TIME")) And
        drSelectRow("DEFAULT_MINUTE") = 0 And
        drSelectRow("LAST_QUANTITY") = 0 And
        drSelectRow("ACTIVATION_FLG") = 0) Then
                        dtCopyDataDisplay.ImportRow(drSelectRow)
                    End If
                Next
            End If

            ' Display-3 rows that are not sets come last, in line-number order, each kept as its
            ' own line.
            drSelectRows = dtCopyData.Select("DISPLAY_KBN = 3 AND SET_FLG = 0", "LINE_NO ASC")

            If (drSelectRows.Length > 0) Then
                For Each drSelectRow As DataRow In drSelectRows
                    If Not (
        drSelectRow("QUANTITY") = 0 And
        drSelectRow("AMOUNT") = 0 And
        IsDBNull(drSelectRow("START_TIME")) And
        drSelectRow("DEFAULT_MINUTE") = 0 And
        drSelectRow("LAST_QUANTITY") = 0 And
        drSelectRow("ACTIVATION_FLG") = 0) Then
                        dtCopyDataDisplay.ImportRow(drSelectRow)
                    End If
                Next
            End If

            ' An existing DataDetailsDisplay is removed first because DataSet.Tables.Add throws on
            ' a duplicate table name.
            dtCopyDataDisplay.TableName = "DataDetailsDisplay"
            ' データテーブルのチェック
            If (fncDataSetCheck(ds, "DataDetailsDisplay")) Then
                ' 同じデータテーブルがあるので削除
                ds.Tables.Remove("DataDetailsDisplay")
            End If
            ds.Tables.Add(dtCopyDataDisplay)

            ' データグリッドビューに表示
            Call subDataGridViewMenu(DataGridViewMenu, ds.Tables("DataDetailsDisplay"))

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region

#End Region

End Class
