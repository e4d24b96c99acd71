' Prints receipts, total checks, guest slips, kitchen tickets, closing reports and inspection
' reports through one shared PrintDocument. PrintSelect attaches the PrintPage handler for the
' chosen mode and calls PrintStart. PrintStart prepares the data and calls a sub that confirms the
' target printer is installed; pd.Print then raises the handler on the calling thread. Most modes
' share a line buffer: strPrintBuffer holds the strings, intPrintBufferCounterAttr holds a style
' code per line and intPrintBufferCounter holds the last filled index. The handlers draw through
' PrString or PrStringKITCHEN, which read the margins and Graphics kept in fields.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Partial Public Class ReceiptPrint
    ''' <summary>
    ''' A single document is reused for every mode, so its PrintPage handlers must be detached after
    ''' each job, as PrintSelect does.
    ''' </summary>
    Private pd As New Printing.PrintDocument
    Private topMargin As Integer
    Private leftMargin As Integer
    ''' <summary>
    ''' The Graphics of the page being printed. It is only valid while a PrintPage handler runs, and
    ''' each handler sets it before drawing.
    ''' </summary>
    Private prContext As Drawing.Graphics
    Private LineData As DataTable
    Private LineCount As Integer = 0
    Private intdtFilCount As Integer = 0
    ''' <summary>
    ''' The kitchen row currently being printed. PrintStart sets it just before each subPrintKITCHEN
    ''' call because PrintKITCHEN takes no row argument and reads this field instead.
    ''' </summary>
    Private drKITCHEN As DataRow
    ''' <summary>
    ''' Indexes 0 through intPrintBufferCounter of this array are printed, one string per line.
    ''' </summary>
    Private strPrintBuffer() As String                          '印刷文字列バッファ
    ''' <summary>
    ''' This array runs parallel to strPrintBuffer. Each handler maps the code to a font and a row
    ''' advance, for example 3 for a larger font or 7 for large bold text.
    ''' </summary>
    Private intPrintBufferCounterAttr() As Integer              '印刷行スタイル
    ''' <summary>
    ''' The value -1 means the buffer is empty; a loop of For 0 To -1 then prints nothing but the
    ''' logo, if there is one.
    ''' </summary>
    Private intPrintBufferCounter As Integer                    '印刷行カウンタ

    ''' <summary>
    ''' PRINT_MODE picks exactly one handler. An unknown mode matches no case, so nothing is
    ''' attached and nothing prints.
    ''' </summary>
    Public Sub PrintSelect(ByVal PRINT_MODE As String)
        Try
            ' StandardPrintController prints without the progress dialog that Windows Forms shows
            ' by default.
            pd.PrintController = New StandardPrintController()  '標準出力とする

            Select Case PRINT_MODE
                Case "RECEIPT"      'レシート発券印刷
                    AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf PrintRECEIPT)
                    Call PrintStart(PRINT_MODE)
                Case "RECEIPTCHECK"     '合計チェック
                    AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf PrintRECEIPTCHECK)
                    Call PrintStart(PRINT_MODE)
                Case "ONTABLE"         '来客印刷
                    AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf PrintONTABLE)
                    Call PrintStart(PRINT_MODE)
                Case "KITCHEN"         'キッチン出力
                    AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf PrintKITCHEN)
                    Call PrintStart(PRINT_MODE)
                Case "CLOSE"             '締印刷
                    AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf PrintCLOSE)
                    Call PrintStart(PRINT_MODE)
                Case "INSPECTION", "FLASH"        '点検印刷・売上速報
                    AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf PrintINSPECTION)
                    Call PrintStart(PRINT_MODE)
            End Select

        Catch ex As Exception

        Finally
            ' All six handlers are removed whichever one was added, because removing a delegate
            ' that was never attached has no effect. Without this, the next call would fire the
            ' old handler as well as the new one on the same document.
            RemoveHandler pd.PrintPage, AddressOf PrintRECEIPT
            RemoveHandler pd.PrintPage, AddressOf PrintRECEIPTCHECK
            RemoveHandler pd.PrintPage, AddressOf PrintONTABLE
            RemoveHandler pd.PrintPage, AddressOf PrintKITCHEN
            RemoveHandler pd.PrintPage, AddressOf PrintCLOSE
            RemoveHandler pd.PrintPage, AddressOf PrintINSPECTION
        End Try
    End Sub

    ''' <summary>
    ''' The mode string is matched again here to decide how the data is prepared and which printer
    ''' sub runs. FLASH and INSPECTION share one printer sub but pass a different code (9 or 2) to
    ''' subCheckReceiptListPrints.
    ''' </summary>
    Private Sub PrintStart(ByVal PRINT_MODE As String)

        Try
            Select Case PRINT_MODE
                Case "RECEIPT"      'レシート発券印刷
                    ' The buffer is reset before the builder call, so a receipt never reprints
                    ' lines from the previous job.
                    strPrintBuffer = Nothing
                    intPrintBufferCounterAttr = Nothing
                    intPrintBufferCounter = -1
                    Call subCheckPrints(0)
                    Call subPrintRECEIPT()
                Case "RECEIPTCHECK"     '合計チェック
                    strPrintBuffer = Nothing
                    intPrintBufferCounterAttr = Nothing
                    intPrintBufferCounter = -1
                    Call subReceiptCheckPrints()
                    Call subPrintRECEIPTCHECK()
                Case "ONTABLE"         '来客印刷
                    strPrintBuffer = Nothing
                    intPrintBufferCounterAttr = Nothing
                    intPrintBufferCounter = -1
                    Call subCheckPrints(1)
                    Call subPrintONTABLE()
                Case "KITCHEN"         'キッチン出力
                    ' Each row of the KITCHEN table becomes its own print job on the printer named
                    ' in that row.
                    For Each dr In ds.Tables("KITCHEN").Rows
                        ' A null sheet count prints one copy. Otherwise the loop prints that many
                        ' copies, so a count of 0 prints none.
                        If IsDBNull(dr("KITCHEN_PRINT_SHEET")) Then
                            drKITCHEN = dr
                            Call subPrintKITCHEN(dr("KITCHEN_PRINTER"))
                        Else
                            For k = 1 To dr("KITCHEN_PRINT_SHEET")
                                ' drKITCHEN must be assigned before each Print call, because
                                ' PrintKITCHEN runs inside pd.Print and reads the field.
                                drKITCHEN = dr
                                Call subPrintKITCHEN(dr("KITCHEN_PRINTER"))

                            Next
                        End If

                    Next
                Case "CLOSE"             '締印刷
                    ' Unlike the receipt modes, these branches do not clear the buffer before the
                    ' builder call.
                    Call subCheckReceiptListPrints(3)
                    Call subPrintCLOSE()
                Case "INSPECTION"        '点検印刷
                    Call subCheckReceiptListPrints(2)
                    Call subPrintINSPECTION()
                Case "FLASH"             '売上速報
                    Call subCheckReceiptListPrints(9)
                    Call subPrintINSPECTION()
            End Select

        Catch ex As Exception
            MessageBox.Show(ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the RECEIPT_PRINTER name from row 0 of MasterPreset among the installed printers.
    ''' If the name is not found, it returns without printing; otherwise it selects that printer
    ''' with zero margins and prints.
    ''' </summary>
    Private Sub subPrintRECEIPT()
        Try
            Dim PrinterName As String
            Dim result As Integer
            result = 0
            ' The comparison is a plain string equality, so the configured name must match an
            ' installed printer name exactly.
            For Each PrinterName In Printing.PrinterSettings.InstalledPrinters
                If ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER") = PrinterName Then
                    result = 1
                    Exit For
                End If
            Next
            If result = 0 Then Exit Sub

            pd.PrinterSettings.PrinterName = ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER")
            ' Zero margins make MarginBounds start at the page origin, so PrString's rows begin at
            ' the top-left edge.
            pd.DefaultPageSettings.Margins = New Printing.Margins(0, 0, 0, 0)
            pd.Print()
        Catch ex As Exception
            MessageBox.Show(ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same printer check and setup as subPrintRECEIPT. Any exception is caught with no
    ''' message.
    ''' </summary>
    Private Sub subPrintRECEIPTCHECK()
        Try
            Dim PrinterName As String
            Dim result As Integer
            result = 0
            For Each PrinterName In Printing.PrinterSettings.InstalledPrinters
                If ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER") = PrinterName Then
                    result = 1
                    Exit For
                End If
            Next
            If result = 0 Then Exit Sub

            pd.PrinterSettings.PrinterName = ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER")
            pd.DefaultPageSettings.Margins = New Printing.Margins(0, 0, 0, 0)
            pd.Print()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same receipt printer and zero margins as the receipt, for the guest slip.
    ''' </summary>
    Private Sub subPrintONTABLE()
        Try
            Dim PrinterName As String
            Dim result As Integer
            result = 0
            For Each PrinterName In Printing.PrinterSettings.InstalledPrinters
                If ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER") = PrinterName Then
                    result = 1
                    Exit For
                End If
            Next
            If result = 0 Then Exit Sub

            pd.PrinterSettings.PrinterName = ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER")
            pd.DefaultPageSettings.Margins = New Printing.Margins(0, 0, 0, 0)
            pd.Print()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The printer name comes from the kitchen row instead of MasterPreset. A name that is not
    ''' installed skips this copy without any message.
    ''' </summary>
    Private Sub subPrintKITCHEN(KITCHEN_PRINTER As String)
        Try
            Dim PrinterName As String
            Dim result As Integer
            result = 0
            For Each PrinterName In Printing.PrinterSettings.InstalledPrinters
                If KITCHEN_PRINTER = PrinterName Then
                    result = 1
                    Exit For
                End If
            Next
            If result = 0 Then Exit Sub

            pd.PrinterSettings.PrinterName = KITCHEN_PRINTER
            ' These margins set only the document defaults; PrintKITCHEN draws from fixed
            ' coordinates with its own margins set to 0.
            pd.DefaultPageSettings.Margins = New Printing.Margins(0, 20, 10, 10)
            pd.Print()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the INSPECTION and FLASH modes; only the data prepared in PrintStart differs
    ''' between them.
    ''' </summary>
    Private Sub subPrintINSPECTION()
        Try
            Dim PrinterName As String
            Dim result As Integer
            result = 0
            For Each PrinterName In Printing.PrinterSettings.InstalledPrinters
                If ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER") = PrinterName Then
                    result = 1
                    Exit For
                End If
            Next
            If result = 0 Then Exit Sub

            pd.PrinterSettings.PrinterName = ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER")
            pd.DefaultPageSettings.Margins = New Printing.Margins(0, 0, 0, 0)
            pd.Print()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prints the closing report on the receipt printer, using the same checks as the other
    ''' receipt-printer subs.
    ''' </summary>
    Private Sub subPrintCLOSE()
        Try
            Dim PrinterName As String
            Dim result As Integer
            result = 0
            For Each PrinterName In Printing.PrinterSettings.InstalledPrinters
                If ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER") = PrinterName Then
                    result = 1
                    Exit For
                End If
            Next
            If result = 0 Then Exit Sub

            pd.PrinterSettings.PrinterName = ds.Tables("MasterPreset").Rows(0)("RECEIPT_PRINTER")
            pd.DefaultPageSettings.Margins = New Printing.Margins(0, 0, 0, 0)
            pd.Print()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws an optional centred logo and then the buffered lines on one page. Style 3 uses size 13
    ''' and moves down 1.3 rows; style 7 uses size 21.5 bold and moves 2 rows; every other code uses
    ''' size 10 and moves one row.
    ''' </summary>
    Private Sub PrintRECEIPT(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Try

            Dim pfc As New System.Drawing.Text.PrivateFontCollection()
            Dim FontName As String = "MS Gothic"

            Dim pfPrint As New System.Drawing.Font(FontName, 10)
            Dim pfPrintBig As New System.Drawing.Font(FontName, 13)
            Dim pfPrintGo As New System.Drawing.Font(FontName, 21.5, Drawing.FontStyle.Bold)

            Me.leftMargin = e.MarginBounds.Left
            Me.topMargin = e.MarginBounds.Top
            Me.prContext = e.Graphics
            Dim intPrintedLines As Double = 1

            ' The logo is read from Logo.bmp in the user's Pictures folder. If the file is
            ' missing, text starts at row 1.
            Dim logoPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), "Logo.bmp")
            Dim logoWidth As Integer = 0
            Dim logoHeight As Integer = 0
            If IO.File.Exists(logoPath) Then
                ' The image is opened once only to read its size. The stream and image are closed
                ' before the file is opened again for drawing.
                Using nfs As New IO.FileStream(logoPath, IO.FileMode.Open, IO.FileAccess.Read)
                    Using logoImg As Drawing.Image = Drawing.Image.FromStream(nfs)
                        logoWidth = logoImg.Width
                        logoHeight = logoImg.Height
                    End Using
                    nfs.Close()
                End Using
                ' Wide logos are scaled to 200 units while keeping the aspect ratio. For example,
                ' 400 by 100 gives a ratio of 0.5, which becomes 200 by 50. Assigning back to
                ' Integer rounds the product.
                If logoWidth > 200 Then
                    Dim resizeRatio As Double = 200 / logoWidth
                    logoWidth = resizeRatio * logoWidth
                    logoHeight = resizeRatio * logoHeight
                End If

                Dim locationX As Integer = 0
                If e.PageBounds.Width > logoWidth Then
                    ' The logo is centred horizontally on the page, for example (280 - 200) / 2 =
                    ' 40. When the logo is as wide as the page or wider, it stays at x 0.
                    locationX = (e.PageBounds.Width - logoWidth) / 2
                End If
                Using img As Drawing.Image = Drawing.Image.FromFile(logoPath)
                    e.Graphics.DrawImage(img, New Rectangle(locationX, 0, logoWidth, logoHeight))
                End Using
                ' Text starts just below the logo because each row is 14 units high. A height of
                ' 140 gives CInt(10) + 1 = 11, and PrString maps row 11 to y = top + 140.
                intPrintedLines = CInt(logoHeight / 14) + 1
            End If

            For i = 0 To intPrintBufferCounter
                Select Case intPrintBufferCounterAttr(i)
                    Case 3
                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrintBig)
                        intPrintedLines = intPrintedLines + 1.3
                    Case 7
                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrintGo)
                        intPrintedLines = intPrintedLines + 2
                    Case Else

                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrint)
                        intPrintedLines = intPrintedLines + 1
                End Select
            Next

            ' Everything fits on one page by design. Longer buffers are drawn past the page end
            ' rather than continued onto a second page.
            e.HasMorePages = False

        Catch ex As Exception
            e.HasMorePages = False
            MessageBox.Show(ErrorToString)
        End Try


    End Sub

    ''' <summary>
    ''' Style 4 prints size 16 bold yet moves only half a row, so the next line starts close beneath
    ''' it. Style 5 is underlined at size 10.
    ''' </summary>
    Private Sub PrintRECEIPTCHECK(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Try

            Dim pfc As New System.Drawing.Text.PrivateFontCollection()
            Dim FontName As String = "MS Gothic"

            Dim pfPrint As New System.Drawing.Font(FontName, 10)
            Dim pfUnder As New System.Drawing.Font(FontName, 10, Drawing.FontStyle.Underline)
            Dim pfPrintTotal As New System.Drawing.Font(FontName, 16, Drawing.FontStyle.Bold)

            Me.leftMargin = e.MarginBounds.Left
            Me.topMargin = e.MarginBounds.Top
            Me.prContext = e.Graphics
            Dim intPrintedLines As Double = 1

            For i = 0 To intPrintBufferCounter
                Select Case intPrintBufferCounterAttr(i)
                    Case 4
                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrintTotal)
                        intPrintedLines = intPrintedLines + 0.5
                    Case 5
                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfUnder)
                        intPrintedLines = intPrintedLines + 1
                    Case Else

                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrint)
                        intPrintedLines = intPrintedLines + 1
                End Select
            Next

            e.HasMorePages = False

        Catch ex As Exception
            e.HasMorePages = False
            MessageBox.Show(ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the page in the same way as PrintRECEIPT, with the logo and styles 3 and 7, for the
    ''' guest slip buffer.
    ''' </summary>
    Private Sub PrintONTABLE(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Try


            Dim pfc As New System.Drawing.Text.PrivateFontCollection()
            Dim FontName As String = "MS Gothic"

            Dim pfPrint As New System.Drawing.Font(FontName, 10)
            Dim pfPrintBig As New System.Drawing.Font(FontName, 13)
            Dim pfPrintGo As New System.Drawing.Font(FontName, 21.5, Drawing.FontStyle.Bold)

            Me.leftMargin = e.MarginBounds.Left
            Me.topMargin = e.MarginBounds.Top
            Me.prContext = e.Graphics
            Dim intPrintedLines As Double = 1

            Dim logoPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), "Logo.bmp")
            Dim logoWidth As Integer = 0
            Dim logoHeight As Integer = 0
            If IO.File.Exists(logoPath) Then
                Using nfs As New IO.FileStream(logoPath, IO.FileMode.Open, IO.FileAccess.Read)
                    Using logoImg As Drawing.Image = Drawing.Image.FromStream(nfs)
                        logoWidth = logoImg.Width
                        logoHeight = logoImg.Height
                    End Using
                    nfs.Close()
                End Using
                If logoWidth > 200 Then
                    Dim resizeRatio As Double = 200 / logoWidth
                    logoWidth = resizeRatio * logoWidth
                    logoHeight = resizeRatio * logoHeight
                End If

                Dim locationX As Integer = 0
                If e.PageBounds.Width > logoWidth Then
                    locationX = (e.PageBounds.Width - logoWidth) / 2
                End If
                Using img As Drawing.Image = Drawing.Image.FromFile(logoPath)
                    e.Graphics.DrawImage(img, New Rectangle(locationX, 0, logoWidth, logoHeight))
                End Using
                intPrintedLines = CInt(logoHeight / 14) + 1
            End If

            For i = 0 To intPrintBufferCounter
                Select Case intPrintBufferCounterAttr(i)
                    Case 3
                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrintBig)
                        intPrintedLines = intPrintedLines + 1.3
                    Case 7
                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrintGo)
                        intPrintedLines = intPrintedLines + 2
                    Case Else

                        Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrint)
                        intPrintedLines = intPrintedLines + 1
                End Select
            Next

            e.HasMorePages = False

        Catch ex As Exception
            e.HasMorePages = False
            MessageBox.Show(ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one kitchen ticket for drKITCHEN at fixed absolute positions: the table name, a rule,
    ''' the item name with an optional staff line, a second rule, the date, and finally the time
    ''' with the guest count.
    ''' </summary>
    Private Sub PrintKITCHEN(sender As Object, e As PrintPageEventArgs)
        Try

            Dim spaceChar As Char = Convert.ToChar(" ")
            Dim zero As Char = Convert.ToChar("0")

            ' The margins are zeroed because PrStringKITCHEN adds leftMargin to x, so text starts
            ' at the left edge of the printable area.
            leftMargin = 0
            topMargin = 0
            prContext = e.Graphics

            'テーブル数名
            Dim tableFont As Font = New Font("MS Gothic", 14)
            PrStringKITCHEN(tableFont, 0, 0, drKITCHEN("TABLE_NAME"))

            Dim tableHeight As Integer = tableFont.GetHeight(e.Graphics)
            ' The rule sits 4 units below the table name line and spans x 1 to 280.
            e.Graphics.DrawLine(Pens.Black, 1, tableHeight + 4, 280, tableHeight + 4)

            'メニュー名
            Dim contentFont As Font = New Font("MS Gothic", 19)
            ' A null STAFF_NAME and an empty STAFF_NAME print the same single item line. Only a
            ' non-empty name adds the second line.
            If IsDBNull(drKITCHEN("STAFF_NAME")) Then
                PrStringKITCHEN(contentFont, tableHeight + 5, 0, $"□ {drKITCHEN("MULTI_NAME").ToString()}")
            Else
                If drKITCHEN("STAFF_NAME").ToString() = "" Then
                    PrStringKITCHEN(contentFont, tableHeight + 5, 0, $"□ {drKITCHEN("MULTI_NAME").ToString()}")
                Else
                    PrStringKITCHEN(contentFont, tableHeight + 5, 0, $"□ {drKITCHEN("MULTI_NAME").ToString()}")

                    contentFont.Dispose()
                    contentFont = New Font("MS Gothic", 14)
                    ' The staff line is drawn 35 units under the table line. Adding 25 to
                    ' tableHeight afterwards pushes the rule and the time lines down to clear it.
                    PrStringKITCHEN(contentFont, tableHeight + 35, 0, $"　  ({drKITCHEN("STAFF_NAME").ToString()})")

                    contentFont.Dispose()
                    contentFont = New Font("MS Gothic", 19)
                    tableHeight = tableHeight + 25
                End If
            End If

            Dim contentHeight As Integer = tableHeight + contentFont.GetHeight(e.Graphics)
            e.Graphics.DrawLine(Pens.Black, 1, contentHeight + 8, 280, contentHeight + 8)

            Dim start_time As DateTime
            ' A null START_TIME falls back to the current time at print.
            If IsDBNull(drKITCHEN("START_TIME")) Then
                start_time = Now
            Else
                start_time = drKITCHEN("START_TIME")
            End If

            'キッチン出力時間
            Dim timeFont As Font = New Font("MS Gothic", 10)
            ' The date is drawn one line height below contentHeight.
            Dim timeHeight As Integer = contentHeight + timeFont.GetHeight(e.Graphics)
            PrStringKITCHEN(timeFont, timeHeight, 0, $"{Space(1)}{start_time.ToString("yyyy/MM/dd")}{Space(2)}")

            'ゲストナンバー
            Dim guestFont As Font = New Font("MS Gothic", 10)
            Dim guestHeight As Integer = timeHeight + guestFont.GetHeight(e.Graphics)
            guestHeight = guestHeight + 3
            ' The guest count is padded on the left to three characters, so 5 prints as two spaces
            ' then 5, keeping the 名 suffix aligned.
            PrStringKITCHEN(guestFont, guestHeight, 0, $"{Space(1)}{start_time.ToString("HH:mm")}{Space(7)}{CStr(drKITCHEN("GUEST_NUMBER")).PadLeft(3, spaceChar)}名")

            tableFont.Dispose()
            contentFont.Dispose()
            timeFont.Dispose()
            guestFont.Dispose()

            ' The whole ticket fits on one page, so a single PrintPage event finishes the job.
            e.HasMorePages = False

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Prints every buffered line at size 10, one row each, and ignores the style array.
    ''' </summary>
    Private Sub PrintINSPECTION(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Try
            Dim pfc As New System.Drawing.Text.PrivateFontCollection()
            Dim FontName As String = "MS Gothic"

            Dim pfPrint As New System.Drawing.Font(FontName, 10)

            Me.leftMargin = e.MarginBounds.Left
            Me.topMargin = e.MarginBounds.Top
            Me.prContext = e.Graphics
            Dim intPrintedLines As Double = 1

            For i = 0 To intPrintBufferCounter
                Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrint)
                intPrintedLines = intPrintedLines + 1
            Next
            e.HasMorePages = False

        Catch ex As Exception
            e.HasMorePages = False
            MessageBox.Show(ErrorToString)
        End Try


    End Sub
    ''' <summary>
    ''' Draws the closing report with the same single-font, one-row-per-line layout as
    ''' PrintINSPECTION.
    ''' </summary>
    Private Sub PrintCLOSE(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Try
            Dim pfc As New System.Drawing.Text.PrivateFontCollection()
            Dim FontName As String = "MS Gothic"

            Dim pfPrint As New System.Drawing.Font(FontName, 10)

            Me.leftMargin = e.MarginBounds.Left
            Me.topMargin = e.MarginBounds.Top
            Me.prContext = e.Graphics
            Dim intPrintedLines As Double = 1

            For i = 0 To intPrintBufferCounter
                Call PrString(intPrintedLines, 0, strPrintBuffer(i), pfPrint)
                intPrintedLines = intPrintedLines + 1
            Next
            e.HasMorePages = False

        Catch ex As Exception
            e.HasMorePages = False
            MessageBox.Show(ErrorToString)
        End Try


    End Sub

    ''' <summary>
    ''' Converts a row number to y = topMargin + (row - 1) * 14, so row 1 is at the top margin.
    ''' Fractional rows are allowed: 2.3 gives 18.2, which rounds to 18 when assigned to Integer.
    ''' </summary>
    Private Sub PrString(ByVal row As Double, ByVal x As Integer, ByVal str As String, ByVal pfPrint As Font)

        Try

            Dim y As Integer = 0
            y = Me.topMargin + ((row - 1) * 14)
            Me.prContext.DrawString(str, pfPrint, Brushes.Black, Me.leftMargin + x, y)

        Catch ex As Exception
            MessageBox.Show(ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike PrString, y is an absolute position in page units, and drawing errors are swallowed
    ''' without a message.
    ''' </summary>
    Private Sub PrStringKITCHEN(ByVal conFont As Font, ByVal y As Integer, ByVal x As Integer, ByVal str As String)
        Try
            Dim LnY As Integer = 0
            LnY = y
            Me.prContext.DrawString(str, conFont, Brushes.Black, Me.leftMargin + x, LnY)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the substring that starts at byte position lngStartByte and spans about lngByteLen
    ''' bytes. A character whose Asc code is negative gives an eight-digit Hex value and is counted
    ''' as two bytes; every other character counts as one.
    ''' </summary>
    Private Function fncCharacterResultSE(ByRef strBuff As String, ByVal lngStartByte As Integer, _
                ByVal lngByteLen As Integer) As String
        Try
            Dim ByteCount As Short = 0
            Dim WordCount As Short = 0
            Dim strTempBuff1 As String
            Dim intCount As Short
            Dim lngStartWord As Short
            Dim lngWordSize As Short
            strTempBuff1 = Left(strBuff, Len(strBuff))

            ' This loop finds the first character at which the running byte total reaches
            ' lngStartByte. A start of 0 or less stops at character 1.
            For intCount = 1 To Len(strTempBuff1)
                '1バイトなら increment 1/2
                If Len(Hex(Asc(Mid(strTempBuff1, intCount, 1)))) = 8 Then
                    WordCount = WordCount + 1
                Else
                    ByteCount = ByteCount + 1
                End If
                If ByteCount + WordCount * 2 >= lngStartByte Then Exit For '一致したら終了
            Next intCount
            ' If no character reaches the start, the loop ends with intCount at Len + 1. Mid then
            ' returns an empty string from there.
            lngStartWord = intCount
            ByteCount = 0
            WordCount = 0
            strTempBuff1 = Mid(strBuff, lngStartWord)
            For intCount = 1 To Len(strTempBuff1)
                '1バイトなら increment 1/2
                If Len(Hex(Asc(Mid(strTempBuff1, intCount, 1)))) = 8 Then
                    WordCount = WordCount + 1
                Else
                    ByteCount = ByteCount + 1
                End If
                ' The loop stops at the first character that would exceed lngByteLen, so that
                ' character is left out. Example: the string is A, B, a two-byte character, C,
                ' with a start of 3 and a length of 2. The start lands on the two-byte character
                ' at position 3, C pushes the total to 3, and the result is the two-byte character
                ' alone.
                If ByteCount + WordCount * 2 > lngByteLen Then Exit For '文字長に達したら終了
            Next intCount
            ' If the loop completes without stopping, intCount is Len + 1, so the whole remainder
            ' is returned.
            lngWordSize = intCount - 1  '終了はインクリメントされてるので、-1必要
            fncCharacterResultSE = Mid(strBuff, lngStartWord, lngWordSize) 'その文字数を返す
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
