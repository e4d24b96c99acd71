' Voids a check held in the shared data set ds by setting VOID_FLG on its header and detail rows
' and saving them to the sales tables. CHECK_TO_TABLE then clears the check number, void state and
' payment fields and saves header and details again, keyed by table number. Each save goes through
' InterfaceMulti.DataBaseUpdate, and ServerUp runs only after that save succeeds, with the same
' query, table name and mode. Only row 0 of DataHeader supplies the header values and the query
' keys. Failures and exceptions come back as False instead of being raised.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports ClosedXML.Excel
Imports Insiders.Windows.Forms
Imports Newtonsoft.Json

Partial Public Class Account
    Inherits Form


    ''' <summary>
    ''' Returns True only when every save it attempts succeeds. If VOID_FLG was already nonzero, the
    ''' void saves are skipped and only the clearing and table saves run.
    ''' </summary>
    Private Function CHECK_TO_TABLE() As Boolean
        Dim DATAin As New InterfaceMulti
        Try
            Dim QRYin As String = ""
            Dim RESULTin As Boolean

            ' The void step runs only for an unvoided header, so a check already flagged is not
            ' saved to the sales tables a second time.
            If ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 0 Then
                ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 1
                ds.Tables("DataHeader").Rows(0).Item("VOID_DATE") = Now

                ' The key values are joined into the SQL text without quotes, so each must be
                ' valid as a literal. For example, CORP_CODE 1 gives "WHERE CORP_CODE = 1".
                QRYin = "SELECT *"
                QRYin += " FROM " & "DataSalesHeader"
                QRYin &= " WHERE CORP_CODE = " & ds.Tables("DataHeader").Rows(0).Item("CORP_CODE")
                QRYin &= " AND SECTYPE_CODE = " & ds.Tables("DataHeader").Rows(0).Item("SECTYPE_CODE")
                QRYin &= " AND SECTION_CODE = " & ds.Tables("DataHeader").Rows(0).Item("SECTION_CODE")
                QRYin &= " AND BUSINESS_DAY = " & ds.Tables("DataHeader").Rows(0).Item("BUSINESS_DAY")
                QRYin &= " AND CHECK_NO = " & ds.Tables("DataHeader").Rows(0).Item("CHECK_NO")

                ' On failure the in-memory flag goes back to 0, so a later call takes the void
                ' path again. VOID_DATE keeps the value set above.
                RESULTin = DATAin.DataBaseUpdate(QRYin, ds, "DataHeader", 2, -1, False, 0)
                If RESULTin = False Then
                    ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 0
                    Return False
                Else
                    ServerUp(QRYin, ds, "DataHeader", 2)
                End If

                ' Every detail row is flagged before its save, because the update takes the whole
                ' DataDetails table.
                For Each itm In ds.Tables("DataDetails").Rows
                    itm.Item("VOID_FLG") = 1
                Next

                QRYin = "SELECT *"
                QRYin += " FROM " & "DataSalesDetails"
                ' The key is read from detail row 0. With no detail rows this throws, and the
                ' Catch returns False after the header has already been saved as voided.
                QRYin &= " WHERE CORP_CODE = " & ds.Tables("DataDetails").Rows(0).Item("CORP_CODE")
                QRYin &= " AND SECTYPE_CODE = " & ds.Tables("DataDetails").Rows(0).Item("SECTYPE_CODE")
                QRYin &= " AND SECTION_CODE = " & ds.Tables("DataDetails").Rows(0).Item("SECTION_CODE")
                QRYin &= " AND BUSINESS_DAY = " & ds.Tables("DataDetails").Rows(0).Item("BUSINESS_DAY")
                QRYin &= " AND CHECK_NO = " & ds.Tables("DataDetails").Rows(0).Item("CHECK_NO")

                RESULTin = DATAin.DataBaseUpdate(QRYin, ds, "DataDetails", 2, -1, False, 0)
                If RESULTin = False Then
                    ' Only the header flag is restored here. The detail rows keep VOID_FLG = 1 in
                    ' memory.
                    ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 0
                    Return False
                Else
                    ServerUp(QRYin, ds, "DataDetails", 2)
                End If
            End If

            ' This runs whether or not the void step ran. It zeroes the check number, clears the
            ' void date to DBNull, and blanks all three payment slots on header row 0.
            ds.Tables("DataHeader").Rows(0).Item("CHECK_NO") = 0
            ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 0
            ds.Tables("DataHeader").Rows(0).Item("VOID_DATE") = DBNull.Value
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_FLG") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_NAME") = ""
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_AMOUNT") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_CHANGE") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT1_MEMO") = ""
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_FLG") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_NAME") = ""
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_AMOUNT") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_CHANGE") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT2_MEMO") = ""
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_FLG") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_NAME") = ""
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_AMOUNT") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_CHANGE") = 0
            ds.Tables("DataHeader").Rows(0).Item("PAYMENT3_MEMO") = ""

            ' This query selects by TABLE_NO instead of CHECK_NO, because CHECK_NO is now 0. It
            ' uses mode 1, where the void saves used mode 2.
            QRYin = "SELECT *"
            QRYin += " FROM " & "DataHeader"
            QRYin &= " WHERE CORP_CODE = " & ds.Tables("DataHeader").Rows(0).Item("CORP_CODE")
            QRYin &= " AND SECTYPE_CODE = " & ds.Tables("DataHeader").Rows(0).Item("SECTYPE_CODE")
            QRYin &= " AND SECTION_CODE = " & ds.Tables("DataHeader").Rows(0).Item("SECTION_CODE")
            QRYin &= " AND BUSINESS_DAY = " & ds.Tables("DataHeader").Rows(0).Item("BUSINESS_DAY")
            QRYin &= " AND TABLE_NO = " & ds.Tables("DataHeader").Rows(0).Item("TABLE_NO")

            RESULTin = DATAin.DataBaseUpdate(QRYin, ds, "DataHeader", 1, -1, False, 0)
            ' A failure here leaves the sales tables already holding the voided copy, while the
            ' header is only partly saved.
            If RESULTin = False Then Return False
            ServerUp(QRYin, ds, "DataHeader", 1)

            ' The detail flags set to 1 during the void step are cleared, so the rows saved back
            ' to DataDetails are not marked void.
            For Each itm In ds.Tables("DataDetails").Rows
                itm.Item("VOID_FLG") = 0
            Next

            QRYin = "SELECT *"
            QRYin += " FROM " & "DataDetails"
            ' As with the sales details, this needs at least one detail row, or the exception path
            ' returns False.
            QRYin &= " WHERE CORP_CODE = " & ds.Tables("DataDetails").Rows(0).Item("CORP_CODE")
            QRYin &= " AND SECTYPE_CODE = " & ds.Tables("DataDetails").Rows(0).Item("SECTYPE_CODE")
            QRYin &= " AND SECTION_CODE = " & ds.Tables("DataDetails").Rows(0).Item("SECTION_CODE")
            QRYin &= " AND BUSINESS_DAY = " & ds.Tables("DataDetails").Rows(0).Item("BUSINESS_DAY")
            QRYin &= " AND TABLE_NO = " & ds.Tables("DataDetails").Rows(0).Item("TABLE_NO")

            RESULTin = DATAin.DataBaseUpdate(QRYin, ds, "DataDetails", 1, -1, False, 0)
            If RESULTin = False Then Return False
            ServerUp(QRYin, ds, "DataDetails", 1)

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs only the void half of CHECK_TO_TABLE and leaves the header's check number and payments
    ''' unchanged.
    ''' </summary>
    Private Function CHECK_TO_VOID() As Boolean
        Dim DATAin As New InterfaceMulti
        Try
            Dim QRYin As String = ""
            ' If the header is already voided, nothing is saved and the function still returns
            ' True.
            If ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 0 Then
                ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 1
                ds.Tables("DataHeader").Rows(0).Item("VOID_DATE") = Now

                QRYin = "SELECT *"
                QRYin += " FROM " & "DataSalesHeader"
                QRYin &= " WHERE CORP_CODE = " & ds.Tables("DataHeader").Rows(0).Item("CORP_CODE")
                QRYin &= " AND SECTYPE_CODE = " & ds.Tables("DataHeader").Rows(0).Item("SECTYPE_CODE")
                QRYin &= " AND SECTION_CODE = " & ds.Tables("DataHeader").Rows(0).Item("SECTION_CODE")
                QRYin &= " AND BUSINESS_DAY = " & ds.Tables("DataHeader").Rows(0).Item("BUSINESS_DAY")
                QRYin &= " AND CHECK_NO = " & ds.Tables("DataHeader").Rows(0).Item("CHECK_NO")

                Dim RESULTin As Boolean = DATAin.DataBaseUpdate(QRYin, ds, "DataHeader", 2, -1, False, 0)
                If RESULTin = False Then
                    ' Restoring the flag lets a retry reach the void path. No detail rows have
                    ' been changed yet at this point.
                    ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 0
                    Return False
                Else
                    ServerUp(QRYin, ds, "DataHeader", 2)
                End If

                For Each itm In ds.Tables("DataDetails").Rows
                    itm.Item("VOID_FLG") = 1
                Next

                QRYin = "SELECT *"
                QRYin += " FROM " & "DataSalesDetails"
                QRYin &= " WHERE CORP_CODE = " & ds.Tables("DataDetails").Rows(0).Item("CORP_CODE")
                QRYin &= " AND SECTYPE_CODE = " & ds.Tables("DataDetails").Rows(0).Item("SECTYPE_CODE")
                QRYin &= " AND SECTION_CODE = " & ds.Tables("DataDetails").Rows(0).Item("SECTION_CODE")
                QRYin &= " AND BUSINESS_DAY = " & ds.Tables("DataDetails").Rows(0).Item("BUSINESS_DAY")
                QRYin &= " AND CHECK_NO = " & ds.Tables("DataDetails").Rows(0).Item("CHECK_NO")

                RESULTin = DATAin.DataBaseUpdate(QRYin, ds, "DataDetails", 2, -1, False, 0)
                If RESULTin = False Then
                    ' The header save to DataSalesHeader has already gone through, but in memory
                    ' its flag is set back to 0, while the detail rows remain flagged.
                    ds.Tables("DataHeader").Rows(0).Item("VOID_FLG") = 0
                    Return False
                Else
                    ServerUp(QRYin, ds, "DataDetails", 2)
                End If
            End If

            Return True

        Catch ex As Exception
            ' Any exception, including a missing table, column or row 0, becomes False. Changes
            ' already made to ds and already-saved tables stay in place.
            Return False
        End Try
    End Function

End Class
