' Runs a fixed sequence of read-then-update passes over the signed-in section's data tables for a
' day range given as eight-digit integers, all through one InterfaceMulti helper. Each step builds
' a SELECT scoped by the CORP_CODE, SECTYPE_CODE and SECTION_CODE of the first DataUser row in
' GlobalInformation.ds. Each step then reads that query and, unless the read returns -1 or 0,
' makes two DataBaseUpdate calls on the same query and DataSet. Day-ranged tables filter on the
' full FROM_DAY and TO_DAY values and month-ranged tables on their first six digits. The two line
' tables filter on the channel loaded in the first step. Steps run strictly in order and the first
' failure ends the run, so tables already handled stay handled and later ones are left untouched.
Imports System.Data.SqlServerCe
Imports ClosedXML.Excel
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports System.Web
Imports zxing

Partial Public Class DataConvert

	''' <summary>
	''' Returns -1 when every step completes, 0 when any read returns -1, any update returns False
	''' or most exceptions occur, and the raw HResult for the one exception code checked in the
	''' handler. FROM_DAY and TO_DAY must be eight-digit values whose first six digits form the
	''' month key; for example, 12345678 gives a month key of 123456.
	''' </summary>
	Public Function ServerSelectDaysDataDownload(ByVal FROM_DAY As Int32, ByVal TO_DAY As Int32) As Integer

		Dim SQL As String
		Dim ds As DataSet
		' Receives each DataBaseUpdate result; any False ends the method at once with 0.
		Dim rtn As Boolean = True
		' One helper instance serves every step, so all reads and updates go through the same
		' object.
		Dim objSv2 As New InterfaceMulti

		Try

			' This step loads MasterLineChannel into the shared GlobalInformation.ds rather than
			' the local ds, so its rows stay available for the two channel steps at the end. Every
			' query reads Rows(0) of DataUser, so that table must hold at least one row before
			' this method is called.
			SQL = "SELECT *"
			SQL = SQL & " FROM MasterLineChannel"
			' The three codes are appended without quotes, so they enter the SQL as bare values in
			' their text form.
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' Here only -1 stops the run; 1 and 0 both continue, and no update is made for this
			' table.
			Select Case objSv2.DataBaseRead(SQL, GlobalInformation.ds, "MasterLineChannel", 1, False, 0)
				Case 1
				Case 0
				Case -1
					Return 0
			End Select

			' A new DataSet for each step keeps the table filled by the previous step out of the
			' next read and update.
			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataControl"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' This is the pattern every later step repeats. A -1 from the read returns 0, and a 0
			' skips this table. Any other result calls DataBaseUpdate with mode 3 and then mode 1
			' on the same SQL and DataSet, and a False from either call returns 0.
			Select Case objSv2.DataBaseRead(SQL, ds, "DataControl", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataControl", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataControl", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataAttendance"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' Mid turns the Int32 into its decimal text and keeps the first six characters, so
			' 12345678 becomes "123456" and CInt gives 123456. The pair of NOT < and NOT > makes
			' the range inclusive at both ends.
			SQL = SQL & " AND (NOT TARGET_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
			SQL = SQL & " AND NOT TARGET_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataAttendance", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataAttendance", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataAttendance", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			' DataControl is processed a second time with the same query and the same two updates,
			' now after DataAttendance has been handled.
			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataControl"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			Select Case objSv2.DataBaseRead(SQL, ds, "DataControl", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataControl", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataControl", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			' DataCustomerBottle has no range condition, so every row for the section is included
			' whatever days are passed.
			SQL = SQL & " FROM DataCustomerBottle"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			Select Case objSv2.DataBaseRead(SQL, ds, "DataCustomerBottle", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataCustomerBottle", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataCustomerBottle", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataDandW"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' Day-ranged tables compare BUSINESS_DAY with the full eight-digit values. With
			' FROM_DAY 12345600 and TO_DAY 12345699, every value from 12345600 through 12345699
			' matches. If FROM_DAY is greater than TO_DAY, no row can meet both conditions.
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataDandW", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataDandW", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataDandW", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataDetails"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' The day filter is the same as for DataDandW, so both tables cover identical days.
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataDetails", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataDetails", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataDetails", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataExpenses"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' DataExpenses is ranged on BUSINESS_MONTH, using the same six-digit reduction as the
			' TARGET_MONTH steps.
			SQL = SQL & " AND (NOT BUSINESS_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
			SQL = SQL & " AND NOT BUSINESS_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataExpenses", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataExpenses", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataExpenses", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataHeader"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' DataHeader uses the same inclusive BUSINESS_DAY range as DataDetails above.
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataHeader", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataHeader", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataHeader", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataHostessReward"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' DataHostessReward is month-ranged on TARGET_MONTH, like DataAttendance.
			SQL = SQL & " AND (NOT TARGET_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
			SQL = SQL & " AND NOT TARGET_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataHostessReward", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataHostessReward", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataHostessReward", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataIndicator"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' DataIndicator, like DataControl and DataCustomerBottle, is scoped only by the three
			' section codes.
			Select Case objSv2.DataBaseRead(SQL, ds, "DataIndicator", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataIndicator", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataIndicator", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			' DataReservation and DataReservationDetails below share one day filter, so both cover
			' the same BUSINESS_DAY span.
			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataReservation"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataReservation", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataReservation", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataReservation", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataReservationDetails"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataReservationDetails", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataReservationDetails", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataReservationDetails", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			' DataSalesDetails, DataSalesHeader and DataSalesSummary all use the same inclusive
			' BUSINESS_DAY range.
			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataSalesDetails"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataSalesDetails", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataSalesDetails", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataSalesDetails", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataSalesHeader"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataSalesHeader", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataSalesHeader", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataSalesHeader", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataSalesSummary"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataSalesSummary", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataSalesSummary", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataSalesSummary", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			' DataStaffGrade is day-ranged, while DataStaffSalary after it is month-ranged on
			' TARGET_MONTH.
			SQL = SQL & " FROM DataStaffGrade"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DAY
			SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DAY & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataStaffGrade", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataStaffGrade", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataStaffGrade", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			ds = New DataSet
			SQL = "SELECT *"
			SQL = SQL & " FROM DataStaffSalary"
			SQL = SQL & " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
			SQL = SQL & " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
			SQL = SQL & " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
			' For example, a range from 12345601 to 12345799 selects TARGET_MONTH 123456 and
			' 123457.
			SQL = SQL & " AND (NOT TARGET_MONTH < " & CInt(Mid(FROM_DAY, 1, 6))
			SQL = SQL & " AND NOT TARGET_MONTH > " & CInt(Mid(TO_DAY, 1, 6)) & ")"
			Select Case objSv2.DataBaseRead(SQL, ds, "DataStaffSalary", 1, False, 0)
				Case -1
					Return 0
				Case 0
				Case Else
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataStaffSalary", 3, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
					rtn = objSv2.DataBaseUpdate(SQL, ds, "DataStaffSalary", 1, 0, False, 0)
					If rtn = False Then
						Return 0
					End If
			End Select

			' This step runs only if the first step left at least one MasterLineChannel row. Only
			' Rows(0) supplies the channel, so any further rows are ignored. With no rows, both
			' channel steps are skipped and the method can still return -1.
			If GlobalInformation.ds.Tables("MasterLineChannel").Rows.Count > 0 Then
				ds = New DataSet
				SQL = "SELECT *"
				SQL = SQL & " FROM DataLinePointHistory"
				' CHANNEL_ID is wrapped in single quotes, so it is compared as text, unlike the
				' unquoted section codes.
				SQL = SQL & " WHERE CHANNEL_ID = '" & GlobalInformation.ds.Tables("MasterLineChannel").Rows(0).Item("CHANNEL_ID") & "'"
				' The custom format "0000-00-00" lays the digits out with hyphens, so 12345678
				' becomes "1234-56-78", and a value with fewer than eight digits is zero-padded on
				' the left. SQL Server style 23 renders ACCRUAL_DATE as yyyy-mm-dd text, so both
				' sides are fixed-width strings and text order follows date order. The range is
				' inclusive at both ends.
				SQL = SQL & " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) < '" & FROM_DAY.ToString("0000-00-00") & "'"
				SQL = SQL & " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) > '" & TO_DAY.ToString("0000-00-00") & "'"
				Select Case objSv2.DataBaseRead(SQL, ds, "DataLinePointHistory", 1, False, 0)
					Case -1
						Return 0
					Case 0
					Case Else
						rtn = objSv2.DataBaseUpdate(SQL, ds, "DataLinePointHistory", 3, 0, False, 0)
						If rtn = False Then
							Return 0
						End If
						rtn = objSv2.DataBaseUpdate(SQL, ds, "DataLinePointHistory", 1, 0, False, 0)
						If rtn = False Then
							Return 0
						End If
				End Select
			End If

			' The row check is repeated for the second channel step, which uses the same channel
			' and date window as DataLinePointHistory.
			If GlobalInformation.ds.Tables("MasterLineChannel").Rows.Count > 0 Then
				ds = New DataSet
				SQL = "SELECT *"
				SQL = SQL & " FROM DataLineDeliveryMessage"
				SQL = SQL & " WHERE CHANNEL_ID = '" & GlobalInformation.ds.Tables("MasterLineChannel").Rows(0).Item("CHANNEL_ID") & "'"
				SQL = SQL & " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) < '" & FROM_DAY.ToString("0000-00-00") & "'"
				SQL = SQL & " AND NOT CONVERT(NVARCHAR, ACCRUAL_DATE, 23) > '" & TO_DAY.ToString("0000-00-00") & "'"
				' The same -1, 0 and update handling applies here as in the section-scoped steps.
				Select Case objSv2.DataBaseRead(SQL, ds, "DataLineDeliveryMessage", 1, False, 0)
					Case -1
						Return 0
					Case 0
					Case Else
						rtn = objSv2.DataBaseUpdate(SQL, ds, "DataLineDeliveryMessage", 3, 0, False, 0)
						If rtn = False Then
							Return 0
						End If
						rtn = objSv2.DataBaseUpdate(SQL, ds, "DataLineDeliveryMessage", 1, 0, False, 0)
						If rtn = False Then
							Return 0
						End If
				End Select
			End If

			' This line is reached only after every step has either skipped its table or completed
			' both updates.
			Return -1

		Catch ex As Exception
			' Only this one HResult is returned as it is. It is neither 0 nor -1, so a caller can
			' tell it apart from both an ordinary failure and success. Every other exception
			' returns 0, including one thrown when DataUser has no rows.
			If ex.HResult = -2146233087 Then
				Return ex.HResult
			Else
				Return 0
			End If
		End Try

	End Function

End Class
