''' <summary>
''' Lets the user pick a from/to date range and then either upload local data to the server or
''' download server data, with the action chosen by DataConvertMode. Load reads the monitor size,
''' turns two text boxes into text-shaped busy indicators, hides one of the two action buttons, and
''' starts both date pickers on the stored business day. Each action button first validates the
''' range with TimeSpanCheck and asks for confirmation. It then runs a DataConvert call on a task,
''' waits for it, and maps the result code to a message. A download also reloads the DataControl
''' table. SizeChanged rescales every control and its font against the client size saved at Load.
''' </summary>
Public Class DataConvertDateFromTo
    ''' <summary>
    ''' Read only by Load, so it must be set before the form is shown: 2 hides Button2 and leaves
    ''' upload, while 1 and any other value hide Button3 and leave download.
    ''' </summary>
    Public DataConvertMode As Integer = 0

    ''' <summary>
    ''' Baseline for SizeChanged, which divides the new client size by this and then overwrites it,
    ''' so each resize scales relative to the previous size rather than the design size.
    ''' </summary>
    Private originalSize As Size
    Private graphicsDpi As Integer
    ''' <summary>
    ''' Set only by the first Paint; for a DPI not listed there it keeps its prior value, initially
    ''' 0.
    ''' </summary>
    Private dpiPercent As Integer
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    ''' <summary>
    ''' Filled by prc_Get_AspectRatio with either a ratio label or the raw height/width number.
    ''' </summary>
    Private aspectRatio As String
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single

    ''' <summary>
    ''' Makes the Paint handler do its DPI work once; it is never reset.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Reads the primary screen bounds and keeps both ratios, for example 1920x1080 gives 0.5625
    ''' height/width and about 1.7778 width/height.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        ' モニター解像度を取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        '' モニターアスペクト比を計算
        aspectWidthFirst = CSng(monitorHeight / monitorWidth)
        aspectHeightFirst = CSng(monitorWidth / monitorHeight)
    End Sub

    ''' <summary>
    ''' Depends on monitorWidth and monitorHeight, so it must run after prc_Get_MonitorResolution,
    ''' as Load does.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        '' モニターアスペクト比を計算
        Dim wkAspectWidthFirst As Single = CSng(monitorHeight / monitorWidth)
        ' Matches exact Single values, so only sizes whose ratio converts exactly get a label:
        ' 1080/1920 gives 0.5625, "16 : 9", and 1024/1280 gives 0.8, "5 : 4"; 768/1366 falls to
        ' Case Else and shows about 0.5622.
        Select Case wkAspectWidthFirst
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = wkAspectWidthFirst.ToString()
        End Select
    End Sub

    Private Sub DataConvertDateFromTo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        ' Captured before any resize so the first SizeChanged scales against the designed client
        ' size.
        originalSize = Me.ClientSize

        ' Traces the text outline at size 48 with style 1 (Bold) into a path, so the region makes
        ' the text box visible only inside the letter shapes.
        TextBoxRun.Region = New Region()
        Dim gP As New System.Drawing.Drawing2D.GraphicsPath()
        gP.AddString("処理中です", New FontFamily("Meiryo UI"), 1, 48, New Point(0, 0), StringFormat.GenericDefault)
        TextBoxRun.Region = New Region(gP)

        ' Same technique at size 24 for the second busy line; both stay hidden until an action
        ' runs.
        TextBoxRun2.Region = New Region()
        gP = New System.Drawing.Drawing2D.GraphicsPath()
        gP.AddString("しばらくお待ちください", New FontFamily("Meiryo UI"), 1, 24, New Point(0, 0), StringFormat.GenericDefault)
        TextBoxRun2.Region = New Region(gP)

        Select Case DataConvertMode
            Case 1
                Button3.Visible = False
            Case 2
                Button2.Visible = False
            Case Else
                Button3.Visible = False
        End Select
        ' BUSINESS_DAY is an eight-digit yyyyMMdd integer; the "0000/00/00" format inserts slashes
        ' as yyyy/MM/dd before parsing to Date, and both pickers start equal, giving a span of 0
        ' days.
        EntryDateFromTimePicker.Value = CType(CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")).ToString("0000/00/00"), Date)
        EntryDateToTimePicker.Value = CType(CInt(GlobalInformation.ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")).ToString("0000/00/00"), Date)
    End Sub

    Private Sub TemplateForm_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' 一度しか処理させない
        If isIgnoreEvent = True Then Exit Sub

        '' DPIスケーリングを確認
        graphicsDpi = CInt(e.Graphics.DpiX)
        ' Maps the first paint's horizontal DPI to a scaling percent, for example 120 gives 125.
        Select Case graphicsDpi
            Case 96
                ' 小
                dpiPercent = 100
            Case 120
                ' 中
                dpiPercent = 125
            Case 144
                ' 大
                dpiPercent = 150
            Case 192
                ' 特大
                dpiPercent = 200
            Case Else
        End Select

        ' 再度呼ばれないようにする
        isIgnoreEvent = True
    End Sub

    Private Sub TemplateForm_SizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.SizeChanged
        Me.SuspendLayout()
        ' 最小化以外の場合
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Factors are new over old size, for example a width of 800 growing to 1000 gives
            ' 1.25.
            Dim wkScaleWidth As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim wkScaleHeight As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim wkScale As New SizeF(wkScaleWidth, wkScaleHeight)
            For Each ic As Control In Me.Controls
                ' IntegralHeight is turned off so list and combo boxes keep the scaled height
                ' instead of snapping to whole item rows.
                If TypeOf ic Is ListBox Then
                    CType(ic, ListBox).IntegralHeight = False
                End If
                If TypeOf ic Is ComboBox Then
                    CType(ic, ComboBox).IntegralHeight = False
                End If
                ' Fonts follow the height factor only, so a change in width alone leaves text size
                ' unchanged.
                Dim wkSingle As Single = ic.Font.Size * wkScale.Height
                Dim oldFont As Font = ic.Font
                ic.Font = New Font(oldFont.FontFamily, wkSingle, oldFont.Style, oldFont.Unit)
                ' 親から継承したフォントは破棄しない
                If oldFont IsNot Me.Font Then oldFont.Dispose()
                ' Control.Scale moves and resizes the control, including its children, by both
                ' factors.
                ic.Scale(wkScale)
            Next
            ' Stores the new size so the next resize is relative to this one.
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub TemplateForm_ResizeEnd(sender As System.Object, e As System.EventArgs) Handles MyBase.ResizeEnd
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modally shown form closes it and returns Abort to the caller.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' 閉じる
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' データアップロード
        Try
            ' The range is validated before the confirmation prompt, so an invalid span never
            ' reaches the server call.
            If TimeSpanCheck() = False Then
                Dim msgF As New MessageFormBox
                msgF.MessageText = "日付の範囲を確認してください" & vbCrLf & "31日間を超えての指定は出来ません"
                msgF.MessageMode = 1
                msgF.ShowDialog()
                msgF.Close()
                msgF.Dispose()
                Exit Sub
            End If
            ' MessageMode 2 is used here for the Yes/No prompt; modes 0 and 1 are used for plain
            ' notices.
            Dim dialog As New MessageFormBox
            dialog.MessageText = "データ アップロードしますか"
            dialog.MessageMode = 2
            Dim ans As System.Windows.Forms.DialogResult
            ans = dialog.ShowDialog()
            Select Case ans
                Case Windows.Forms.DialogResult.Yes
                    dialog.Close()
                    dialog.Dispose()
                    TextBoxRun.Visible = True
                    TextBoxRun2.Visible = True
                    ' Forces the busy text to paint now, because task1.Wait below keeps the
                    ' handler from returning to the message loop.
                    Me.Refresh()

                    Dim task1 = Task.Run(
                        Function()
                            ' The picker dates are passed as yyyyMMdd integers, the same format as
                            ' BUSINESS_DAY.
                            Dim Selector As New DataConvert
                            ' ローカルDBからサーバーにアップロードする
                            Return Selector.LocalSelectDaysDataUpload(CInt(EntryDateFromTimePicker.Value.ToString("yyyyMMdd")), CInt(EntryDateToTimePicker.Value.ToString("yyyyMMdd")))
                        End Function)
                    ' An exception thrown inside the task comes out of Wait wrapped in an
                    ' AggregateException and lands in the Catch, which also hides the busy text.
                    task1.Wait()
                    TextBoxRun.Visible = False
                    TextBoxRun2.Visible = False

                    ' -1 means success and sets DialogResult OK, closing the form; the next code
                    ' gets the too-many-records message, and any other value gets a generic
                    ' failure message with the form left open.
                    If task1.Result = -1 Then
                        ' OK
                        Dim msgF As New MessageFormBox
                        msgF.MessageText = "データ アップロード完了"
                        msgF.MessageMode = 0
                        msgF.ShowDialog()
                        msgF.Close()
                        msgF.Dispose()
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    ElseIf task1.Result = -2146233087 Then
                        ' 件数エラー
                        Dim msgF As New MessageFormBox
                        msgF.MessageText = "件数が多いためアップロードできませんでした" & vbCrLf & "日付の範囲を狭めてください"
                        msgF.MessageMode = 0
                        msgF.ShowDialog()
                        msgF.Close()
                        msgF.Dispose()
                    Else
                        Dim msgF As New MessageFormBox
                        msgF.MessageText = "データ アップロードできませんでした"
                        msgF.MessageMode = 0
                        msgF.ShowDialog()
                        msgF.Close()
                        msgF.Dispose()
                    End If

                Case Windows.Forms.DialogResult.No
                    dialog.Close()
                    dialog.Dispose()
                Case Else
                    dialog.Close()
                    dialog.Dispose()
            End Select

        Catch ex As Exception
            TextBoxRun.Visible = False
            TextBoxRun2.Visible = False
            Dim msgF As New MessageFormBox
            msgF.MessageText = "エラーが発生しました" & vbCrLf & ex.Message
            msgF.MessageMode = 1
            msgF.ShowDialog()
            msgF.Close()
            msgF.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the upload handler, but on success it also reloads DataControl before reporting
    ''' completion.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' データダウンロード
        Try
            If TimeSpanCheck() = False Then
                Dim msgF As New MessageFormBox
                msgF.MessageText = "日付の範囲を確認してください" & vbCrLf & "31日間を超えての指定は出来ません"
                msgF.MessageMode = 1
                msgF.ShowDialog()
                msgF.Close()
                msgF.Dispose()
                Exit Sub
            End If
            Dim dialog As New MessageFormBox
            dialog.MessageText = "データ ダウンロードしますか"
            dialog.MessageMode = 2
            Dim ans As System.Windows.Forms.DialogResult
            ans = dialog.ShowDialog()
            Select Case ans
                Case Windows.Forms.DialogResult.Yes
                    dialog.Close()
                    dialog.Dispose()
                    TextBoxRun.Visible = True
                    TextBoxRun2.Visible = True
                    Me.Refresh()

                    Dim task1 = Task.Run(
                        Function()
                            Dim Selector As New DataConvert
                            ' サーバーDBからダウンロードする
                            Return Selector.ServerSelectDaysDataDownload(CInt(EntryDateFromTimePicker.Value.ToString("yyyyMMdd")), CInt(EntryDateToTimePicker.Value.ToString("yyyyMMdd")))
                        End Function)
                    task1.Wait()
                    TextBoxRun.Visible = False
                    TextBoxRun2.Visible = False

                    If task1.Result = -1 Then
                        ' OK
                        ' データコントロールを読み込む
                        Dim db As New InterfaceMulti

                        ' Filters DataControl by the corporation, section type and section codes
                        ' in the first DataUser row.
                        Dim sqlstr As String = "SELECT * FROM DataControl"
                        ' 店行
                        sqlstr &= " WHERE CORP_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                        ' 部門行
                        sqlstr &= " AND SECTYPE_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                        sqlstr &= " AND SECTION_CODE = " & GlobalInformation.ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")

                        ' DataBaseRead refreshes the shared DataControl table that Load reads
                        ' BUSINESS_DAY from; -1 means error and 0 means no rows, and both exit
                        ' without setting OK, so the form stays open.
                        Select Case db.DataBaseRead(sqlstr, GlobalInformation.ds, "DataControl", -1, False, 0)
                            Case -1
                                dialog = New MessageFormBox
                                dialog.MessageText = "エラーが発生しました"
                                dialog.MessageMode = 1

                                dialog.ShowDialog()
                                dialog.Close()
                                dialog.Dispose()
                                Exit Sub
                            Case 0
                                dialog = New MessageFormBox
                                dialog.MessageText = "登録データが見つかりません"
                                dialog.MessageMode = 1

                                dialog.ShowDialog()
                                dialog.Close()
                                dialog.Dispose()
                                Exit Sub
                            Case Else
                                ' OK
                        End Select

                        ' Reached only when the reload returned a row count other than -1 and 0.
                        Dim msgF As New MessageFormBox
                        msgF.MessageText = "データ ダウンロード完了"
                        msgF.MessageMode = 0
                        msgF.ShowDialog()
                        msgF.Close()
                        msgF.Dispose()
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK

                    ElseIf task1.Result = -2146233087 Then
                        ' 件数エラー
                        Dim msgF As New MessageFormBox
                        msgF.MessageText = "件数が多いためダウンロードできませんでした" & vbCrLf & "日付の範囲を狭めてください"
                        msgF.MessageMode = 0
                        msgF.ShowDialog()
                        msgF.Close()
                        msgF.Dispose()

                    Else
                        Dim msgF As New MessageFormBox
                        msgF.MessageText = "データ ダウンロードできませんでした"
                        msgF.MessageMode = 0
                        msgF.ShowDialog()
                        msgF.Close()
                        msgF.Dispose()
                    End If

                Case Windows.Forms.DialogResult.No
                    dialog.Close()
                    dialog.Dispose()
                Case Else
                    dialog.Close()
                    dialog.Dispose()
            End Select

        Catch ex As Exception
            TextBoxRun.Visible = False
            TextBoxRun2.Visible = False
            Dim msgF As New MessageFormBox
            msgF.MessageText = "エラーが発生しました" & vbCrLf & ex.Message
            msgF.MessageMode = 1
            msgF.ShowDialog()
            msgF.Close()
            msgF.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when To minus From is between 0 and 31 days inclusive; a difference of
    ''' exactly 31 passes, which covers 32 calendar days counting both ends.
    ''' </summary>
    Private Function TimeSpanCheck() As Boolean
        ' 日付の差分　0～31
        Dim ans As Boolean
        Try
            ' 終了日付を取得する
            Dim datetime1 As System.DateTime = EntryDateToTimePicker.Value
            ' 開始日付を取得する
            Dim datetime2 As System.DateTime = EntryDateFromTimePicker.Value
            ' 日付の差分を取得する
            Dim timeSpan As System.TimeSpan = datetime1.Subtract(datetime2)

            ' TotalDays includes any time-of-day in the picker values, so a span of 31.5 days
            ' fails the upper check.
            If timeSpan.TotalDays < 0 Then
                ' TO 日付が FROM より小さい場合
                ans = False
                ' Exit Try skips the remaining checks and goes straight to Return with ans False.
                Exit Try
            End If

            If timeSpan.TotalDays > 31 Then
                ' FROM TO の差分が31日を超える場合
                ans = False
                Exit Try
            End If
            ans = True
        Catch ex As Exception
            ' Any exception while reading or subtracting the dates counts as an invalid range.
            ans = False
        End Try
        Return ans
    End Function
End Class
