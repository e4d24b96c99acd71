''' <summary>
''' Payment-entry dialog that splits a claimed amount across six payment methods and then writes the
''' chosen ones to the first row of a shared DataHeader table. Each method's amount is kept as "#,0"
''' text in one of the LabelPay01 to LabelPay06 labels. The caller sets ClaimAmount before showing
''' the form, and Load wires the six method buttons and the commit button to one click handler.
''' Pressing a method button selects it into LabelPay and loads its amount into txtInput; the commit
''' button then checks that amount, stores it in the slot and recomputes total, change and balance
''' from all six labels. The OK button proceeds only once the balance is zero, and PaymentSet copies
''' the filled slots in slot order into at most three PAYMENTn column groups, while the layout
''' handlers rescale controls and fonts with the window.
''' </summary>
Public Class AccountPayment
    ''' <summary>
    ''' Amount to settle, set by the caller before the form loads. Load formats it into the claim
    ''' and balance labels, and all later arithmetic reads those labels, not this field.
    ''' </summary>
    Public ClaimAmount As Integer

    ''' <summary>
    ''' Client size at the last rescale. SizeChanged divides the new client size by it and then
    ''' replaces it, so each resize scales by the step since the previous resize, not since the form
    ''' opened.
    ''' </summary>
    Private originalSize As Size

    Private graphicsDpi As Integer
    ''' <summary>
    ''' Scale percentage derived from graphicsDpi. It keeps its previous value, zero at start, when
    ''' the DPI is not one of the four listed steps.
    ''' </summary>
    Private dpiPercent As Integer
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    ''' <summary>
    ''' Holds either a named ratio such as "16 : 9" or the raw height-to-width quotient as text.
    ''' </summary>
    Private aspectRatio As String
    ''' <summary>
    ''' Height over width and width over height of the primary screen, filled in by
    ''' prc_Get_MonitorResolution.
    ''' </summary>
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single

    ''' <summary>
    ''' Set after the first paint so that the DPI lookup runs only once per form instance.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Reads the primary screen's full bounds, not its working area. For 1920 x 1080,
    ''' aspectWidthFirst becomes 0.5625 and aspectHeightFirst about 1.778.
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height

        ' VB's / operator divides the two integers as Double, and the result is narrowed to Single
        ' on assignment.
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ''' <summary>
    ''' Must run after prc_Get_MonitorResolution, because it reads the width and height stored
    ''' there.
    ''' </summary>
    Private Sub prc_Get_AspectRatio()
        Dim ratio As Single = monitorHeight / monitorWidth

        ' These are exact floating-point matches. 1080/1920 gives exactly 0.5625 and maps to "16 :
        ' 9", while 768/1366 (about 0.5622) matches no case, so the quotient itself is stored.
        Select Case ratio
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Order matters here: the screen is measured before the ratio is derived, and originalSize is
    ''' captured before any later SizeChanged rescale compares against it.
    ''' </summary>
    Private Sub AccountPayment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        '単純にクライアント領域のサイズを保持
        originalSize = Me.ClientSize

        Try

            ' Wires ButtonPay01 to ButtonPay06 by name. The click handler later reads the last two
            ' characters of the sender's name, so these names also serve as method codes 1 to 6.
            For lp As Integer = 1 To 6
                AddHandler Panel1.Controls("ButtonPay" & lp.ToString("00")).Click, AddressOf ButtonXX_Click
            Next

            ' Code 99 is the commit button, which stores txtInput into the selected slot.
            AddHandler Panel1.Controls("ButtonPay99").Click, AddressOf ButtonXX_Click

            ' Claim and balance start equal because no slot holds an amount yet. If a named button
            ' is missing, the AddHandler above throws, and the empty Catch skips these two lines,
            ' so the labels keep their designer text.
            LabelClaimAmt.Text = ClaimAmount.ToString("#,0")
            LabelBalanceAmt.Text = ClaimAmount.ToString("#,0")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the DPI from the paint Graphics, which is the device the form actually renders to. The
    ''' flag makes every later repaint skip this block.
    ''' </summary>
    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If isIgnoreEvent = False Then
            ' DPIを取得する
            graphicsDpi = CInt(e.Graphics.DpiX)

            ' DPIのパーセントを計算する
            Select Case graphicsDpi
                ' Maps the common Windows DPI steps to percentages: 96 is the 100% baseline, so
                ' 120, 144 and 192 become 125%, 150% and 200%.
                Case 96
                    ' 100%
                    dpiPercent = 100
                Case 120
                    ' 125%
                    dpiPercent = 125
                Case 144
                    ' 150%
                    dpiPercent = 150
                Case 192
                    ' 200%
                    dpiPercent = 200
            End Select

            ' アプリケーション利用中は毎度こいつが呼ばれて計算されないようにここで止める
            isIgnoreEvent = True
        End If
    End Sub

    ' フォームの大きさが変わったとき
    Private Sub TemplateForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Layout is suspended while every control is resized, so the form lays out once at
        ' ResumeLayout instead of after each control.
        Me.SuspendLayout()

        ' Minimizing shrinks the client area to nothing. Skipping that state avoids scale factors
        ' of zero and keeps originalSize at the pre-minimize size, so restoring the window gives
        ' factors of 1.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' リサイズ前のサイズと比べた比率を計算
            Dim scx As Single = CType(Me.ClientSize.Width / originalSize.Width, Single)
            Dim scy As Single = CType(Me.ClientSize.Height / originalSize.Height, Single)

            ' Fontの変換元、変換先の単位は同じである必要がある
            ' Scaleメソッドは自動では実行されないため、このタイミングで呼び出す
            Dim scaleFactor As New SizeF(scx, scy)
            ' Only the form's direct children are visited. Control.Scale also moves and resizes
            ' their children, which pick up the new font only if they inherit it from their
            ' parent.
            For Each ctl As Control In Me.Controls
                ' With IntegralHeight on, list and combo boxes snap their height to whole item
                ' rows, which would fight the proportional height set by Scale.
                If TypeOf ctl Is ListBox Then
                    CType(ctl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctl Is ComboBox Then
                    CType(ctl, ComboBox).IntegralHeight = False
                End If

                ' フォントの大きさを調整
                ' イマイチうまく調整するのが難しい。
                Dim fontSize As Single = CType(ctl.Font.Size * scaleFactor.Height, Single)
                ctl.Font = New Font(ctl.Font.FontFamily, fontSize, ctl.Font.Style, ctl.Font.Unit)

                ' 子コントロールのリスケール（再配置、サイズ変更）
                ctl.Scale(scaleFactor)
            Next

            ' リサイズ終了時の比較ができるようにサイズを保持
            originalSize = Me.ClientSize
        End If
        ' Balances the SuspendLayout at the top on both the minimized path and the normal path.
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' This handler is attached but empty; all rescaling happens in SizeChanged, on every size
    ''' step.
    ''' </summary>
    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    ''' <summary>
    ''' Shared handler for the six method buttons (codes 1 to 6) and the commit button (99). A
    ''' method button puts the method name into LabelPay and preloads its stored amount. The commit
    ''' button then checks txtInput and writes it into the slot named by LabelPay. Amounts are read
    ''' back from the grouped label text with CInt. Any exception, such as non-numeric input, is
    ''' swallowed by the empty Catch, so the screen stays as it was at that point.
    ''' </summary>
    Private Sub ButtonXX_Click(sender As Object, e As EventArgs)

        Try

            ' Counts filled slots to enforce a limit of three methods. Once three are used, a
            ' button for an empty slot does nothing, but a slot that is already used can still be
            ' chosen for editing.
            Dim lpPayCount As Integer = 0
            If LabelPay01.Text <> "" Then
                lpPayCount += 1
            End If
            If LabelPay02.Text <> "" Then
                lpPayCount += 1
            End If
            If LabelPay03.Text <> "" Then
                lpPayCount += 1
            End If
            If LabelPay04.Text <> "" Then
                lpPayCount += 1
            End If
            If LabelPay05.Text <> "" Then
                lpPayCount += 1
            End If
            If LabelPay06.Text <> "" Then
                lpPayCount += 1
            End If

            ' A button name ending in "01" to "06" or "99" gives the code; CInt turns "01" into 1.
            Select Case CInt(Microsoft.VisualBasic.Right(CType(sender, Button).Name, 2))

                Case 1
                    '現金
                    '3枠ともに使用されており
                    If lpPayCount = 3 Then
                        '現金１についていなければリターン
                        If LabelPay01.Text = "" Then
                            Exit Sub
                        End If
                    End If

                    LabelPay.Text = PAYMENT.現金.ToString
                    If LabelPay01.Text <> "" Then
                        ' Preloads the existing amount without grouping, so "8,000" appears as
                        ' 8000 and the operator edits a plain number.
                        txtInput.Text = CInt(LabelPay01.Text)
                    Else
                        txtInput.Text = ""
                    End If
                    ' Moves focus to the input box so the amount can be typed straight away.
                    txtInput.Select()

                Case 2
                    'カード

                    '3枠ともに使用されており
                    If lpPayCount = 3 Then
                        '現金２についていなければリターン
                        If LabelPay02.Text = "" Then
                            Exit Sub
                        End If
                    End If

                    ' Every non-cash method is locked while a cash amount exists, so cash must be
                    ' the last method entered. Committing zero for cash clears that slot and
                    ' unlocks the other methods.
                    If LabelPay01.Text <> "" Then
                        Exit Sub
                    End If

                    LabelPay.Text = PAYMENT.カード.ToString
                    If LabelPay02.Text <> "" Then
                        txtInput.Text = CInt(LabelPay02.Text)
                    Else
                        txtInput.Text = ""
                    End If
                    txtInput.Select()

                Case 3
                    '売掛

                    '3枠ともに使用されており
                    If lpPayCount = 3 Then
                        '現金３についていなければリターン
                        If LabelPay03.Text = "" Then
                            Exit Sub
                        End If
                    End If

                    If LabelPay01.Text <> "" Then
                        Exit Sub
                    End If

                    LabelPay.Text = PAYMENT.売掛.ToString
                    If LabelPay03.Text <> "" Then
                        txtInput.Text = CInt(LabelPay03.Text)
                    Else
                        txtInput.Text = ""
                    End If
                    txtInput.Select()

                Case 4
                    'ポイント

                    '3枠ともに使用されており
                    If lpPayCount = 3 Then
                        ' Slot 4 passes through the same two guards as slot 2; only the slot
                        ' number and the enum member differ.
                        If LabelPay04.Text = "" Then
                            Exit Sub
                        End If
                    End If

                    If LabelPay01.Text <> "" Then
                        Exit Sub
                    End If

                    LabelPay.Text = PAYMENT.ポイント.ToString
                    If LabelPay04.Text <> "" Then
                        txtInput.Text = CInt(LabelPay04.Text)
                    Else
                        txtInput.Text = ""
                    End If
                    txtInput.Select()

                Case 5
                    '未収

                    '3枠ともに使用されており
                    If lpPayCount = 3 Then
                        If LabelPay05.Text = "" Then
                            Exit Sub
                        End If
                    End If

                    If LabelPay01.Text <> "" Then
                        Exit Sub
                    End If

                    LabelPay.Text = PAYMENT.未収.ToString
                    If LabelPay05.Text <> "" Then
                        txtInput.Text = CInt(LabelPay05.Text)
                    Else
                        txtInput.Text = ""
                    End If
                    txtInput.Select()

                Case 6
                    'その他

                    '3枠ともに使用されており
                    If lpPayCount = 3 Then
                        If LabelPay06.Text = "" Then
                            Exit Sub
                        End If
                    End If

                    If LabelPay01.Text <> "" Then
                        Exit Sub
                    End If

                    LabelPay.Text = PAYMENT.その他.ToString
                    If LabelPay06.Text <> "" Then
                        txtInput.Text = CInt(LabelPay06.Text)
                    Else
                        txtInput.Text = ""
                    End If
                    txtInput.Select()

                ' Commit step. It does nothing until a method has been selected.
                Case 99

                    If LabelPay.Text = "" Then
                        Exit Sub
                    End If

                    If txtInput.Text = "" Then
                        ' An empty input means paying the rest: with 7,000 left on the claim, the
                        ' input becomes 7000.
                        txtInput.Text = CInt(LabelBalanceAmt.Text)
                    End If

                    Select Case LabelPay.Text
                        Case PAYMENT.現金.ToString
                            ' Cash must cover at least the remaining balance, and a smaller amount
                            ' is ignored. Any excess becomes the change computed further down.
                            If CInt(txtInput.Text) < CInt(LabelBalanceAmt.Text) Then
                                Exit Sub
                            Else
                                ' Entering zero empties the slot, which also frees it under the
                                ' three-slot count.
                                If CInt(txtInput.Text) = 0 Then
                                    LabelPay01.Text = ""
                                Else
                                    LabelPay01.Text = CInt(txtInput.Text).ToString("#,0")
                                End If
                            End If

                        Case PAYMENT.カード.ToString
                            ' Non-cash amounts are capped at the current balance plus the slot's own
                            ' earlier amount, so only the cash slot can overpay. The balance already
                            ' excludes everything entered so far.
                            If CInt(txtInput.Text) > CInt(LabelBalanceAmt.Text) + If(LabelPay02.Text <> "", CInt(LabelPay02.Text), 0) Then
                                Exit Sub
                            Else
                                ' A non-cash write is also refused here while a cash amount
                                ' exists, which matches the lock applied when the method is
                                ' selected.
                                If LabelPay01.Text <> "" Then
                                    Exit Sub
                                End If
                                If CInt(txtInput.Text) = 0 Then
                                    LabelPay02.Text = ""
                                Else
                                    LabelPay02.Text = CInt(txtInput.Text).ToString("#,0")
                                End If
                            End If

                        Case PAYMENT.売掛.ToString
                            ' Example of the cap for slot 3: with a 10,000 claim and 4,000 already
                            ' in slot 3, the balance is 6,000. Up to 10,000 may be entered, and it
                            ' replaces the 4,000.
                            If CInt(txtInput.Text) > CInt(LabelBalanceAmt.Text) + If(LabelPay03.Text <> "", CInt(LabelPay03.Text), 0) Then
                                Exit Sub
                            Else
                                If LabelPay01.Text <> "" Then
                                    Exit Sub
                                End If
                                If CInt(txtInput.Text) = 0 Then
                                    LabelPay03.Text = ""
                                Else
                                    LabelPay03.Text = CInt(txtInput.Text).ToString("#,0")
                                End If
                            End If

                        Case PAYMENT.ポイント.ToString
                            If CInt(txtInput.Text) > CInt(LabelBalanceAmt.Text) + If(LabelPay04.Text <> "", CInt(LabelPay04.Text), 0) Then
                                Exit Sub
                            Else
                                If LabelPay01.Text <> "" Then
                                    Exit Sub
                                End If
                                If CInt(txtInput.Text) = 0 Then
                                    LabelPay04.Text = ""
                                Else
                                    LabelPay04.Text = CInt(txtInput.Text).ToString("#,0")
                                End If
                            End If

                        Case PAYMENT.未収.ToString
                            If CInt(txtInput.Text) > CInt(LabelBalanceAmt.Text) + If(LabelPay05.Text <> "", CInt(LabelPay05.Text), 0) Then
                                Exit Sub
                            Else
                                If LabelPay01.Text <> "" Then
                                    Exit Sub
                                End If
                                If CInt(txtInput.Text) = 0 Then
                                    LabelPay05.Text = ""
                                Else
                                    LabelPay05.Text = CInt(txtInput.Text).ToString("#,0")
                                End If
                            End If

                        Case PAYMENT.その他.ToString
                            If CInt(txtInput.Text) > CInt(LabelBalanceAmt.Text) + If(LabelPay06.Text <> "", CInt(LabelPay06.Text), 0) Then
                                Exit Sub
                            Else
                                If LabelPay01.Text <> "" Then
                                    Exit Sub
                                End If
                                If CInt(txtInput.Text) = 0 Then
                                    LabelPay06.Text = ""
                                Else
                                    LabelPay06.Text = CInt(txtInput.Text).ToString("#,0")
                                End If
                            End If

                    End Select

                    ' The total is rebuilt from all six slots rather than adjusted step by step,
                    ' so replaced and cleared amounts are handled the same way.
                    Dim lpTotalAmt As Integer = 0

                    If LabelPay01.Text <> "" Then
                        lpTotalAmt += CInt(LabelPay01.Text)
                    End If
                    If LabelPay02.Text <> "" Then
                        lpTotalAmt += CInt(LabelPay02.Text)
                    End If
                    If LabelPay03.Text <> "" Then
                        lpTotalAmt += CInt(LabelPay03.Text)
                    End If
                    If LabelPay04.Text <> "" Then
                        lpTotalAmt += CInt(LabelPay04.Text)
                    End If
                    If LabelPay05.Text <> "" Then
                        lpTotalAmt += CInt(LabelPay05.Text)
                    End If
                    If LabelPay06.Text <> "" Then
                        lpTotalAmt += CInt(LabelPay06.Text)
                    End If

                    ' Change is cash minus what cash still had to cover, cash - (claim - non-cash
                    ' total), which comes to total minus claim. Example: claim 10,000, card 3,000,
                    ' cash 8,000 gives 8,000 - 7,000 = 1,000 in change.
                    If LabelPay01.Text <> "" Then
                        If CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text))) > 0 Then
                            LabelChangeAmt.Text = (CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text)))).ToString("#,0")
                        Else
                            LabelChangeAmt.Text = "0"
                        End If
                    Else
                        LabelChangeAmt.Text = "0"
                    End If

                    LabelTotalPayAmt.Text = lpTotalAmt.ToString("#,0")

                    ' The balance is clamped at zero, so an overpaid claim shows 0 instead of a
                    ' negative number. Button1 waits for this value to reach zero.
                    If CInt(LabelClaimAmt.Text) - lpTotalAmt > 0 Then
                        LabelBalanceAmt.Text = (CInt(LabelClaimAmt.Text) - lpTotalAmt).ToString("#,0")
                    Else
                        LabelBalanceAmt.Text = "0"
                    End If

                    ' Clearing the selection means another method button must be pressed before
                    ' the next commit.
                    LabelPay.Text = ""
                    txtInput.Text = ""

            End Select

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Accepts only a fully covered claim: a positive balance returns without closing. Setting
    ''' DialogResult on a modally shown form closes it and returns OK to the caller after PaymentSet
    ''' has written the data.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            If CInt(LabelBalanceAmt.Text) > 0 Then
                Exit Sub
            End If

            'データセット（金額＆支払区分）
            Call PaymentSet()

            Me.DialogResult = DialogResult.OK

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the entered payments into row 0 of the DataHeader table in ds. All three PAYMENTn
    ''' groups are reset first, so a slot cleared since an earlier save leaves no trace. Nothing is
    ''' written when the table has no rows.
    ''' </summary>
    Private Sub PaymentSet()
        Try

            If ds.Tables("DataHeader").Rows.Count > 0 Then

                ds.Tables("DataHeader").Rows(0)("PAYMENT1_FLG") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT1_NAME") = ""
                ds.Tables("DataHeader").Rows(0)("PAYMENT1_AMOUNT") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT1_MEMO") = ""
                ds.Tables("DataHeader").Rows(0)("PAYMENT2_FLG") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT2_NAME") = ""
                ds.Tables("DataHeader").Rows(0)("PAYMENT2_AMOUNT") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT2_MEMO") = ""
                ds.Tables("DataHeader").Rows(0)("PAYMENT3_FLG") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT3_NAME") = ""
                ds.Tables("DataHeader").Rows(0)("PAYMENT3_AMOUNT") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = 0
                ds.Tables("DataHeader").Rows(0)("PAYMENT3_MEMO") = ""
                
                ' This is the same total the commit handler computes; it is needed here for the
                ' cash change.
                Dim lpTotalAmt As Integer = 0

                If LabelPay01.Text <> "" Then
                    lpTotalAmt += CInt(LabelPay01.Text)

                End If
                If LabelPay02.Text <> "" Then
                    lpTotalAmt += CInt(LabelPay02.Text)

                End If
                If LabelPay03.Text <> "" Then
                    lpTotalAmt += CInt(LabelPay03.Text)

                End If
                If LabelPay04.Text <> "" Then
                    lpTotalAmt += CInt(LabelPay04.Text)

                End If
                If LabelPay05.Text <> "" Then
                    lpTotalAmt += CInt(LabelPay05.Text)

                End If
                If LabelPay06.Text <> "" Then
                    lpTotalAmt += CInt(LabelPay06.Text)

                End If

                ' Index of the next free PAYMENTn group. Slots are visited in the fixed order 1 to
                ' 6, so the stored order follows slot number, not entry order. Example: card 3,000
                ' and cash 8,000 on a 10,000 claim put cash with 1,000 change in PAYMENT1 and card
                ' in PAYMENT2.
                Dim lpIDX As Integer = 1

                If LabelPay01.Text <> "" Then

                    ' lpIDX is still 1 when this first slot is checked, so only Case 1 can run
                    ' here.
                    Select Case lpIDX

                        Case 1

                            ' FLG receives the enum's numeric value, and NAME receives its member
                            ' name as text.
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_FLG") = PAYMENT.現金
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_NAME") = PAYMENT.現金.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_AMOUNT") = CInt(LabelPay01.Text)

                            ' Uses the same change formula as the screen, total minus claim,
                            ' clamped at zero.
                            If CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text))) > 0 Then
                                ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text)))
                            Else
                                ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = 0
                            End If

                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_MEMO") = ""

                            lpIDX += 1

                        Case 2

                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_FLG") = PAYMENT.現金
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_NAME") = PAYMENT.現金.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_AMOUNT") = CInt(LabelPay01.Text)

                            If CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text))) > 0 Then
                                ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text)))
                            Else
                                ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = 0
                            End If

                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_MEMO") = ""

                            lpIDX += 1

                        Case 3

                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_FLG") = PAYMENT.現金
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_NAME") = PAYMENT.現金.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_AMOUNT") = CInt(LabelPay01.Text)

                            If CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text))) > 0 Then
                                ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = CInt(LabelPay01.Text) - (CInt(LabelClaimAmt.Text) - (lpTotalAmt - CInt(LabelPay01.Text)))
                            Else
                                ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = 0
                            End If

                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_MEMO") = ""

                            lpIDX += 1

                    End Select

                End If

                ' Each later slot takes whatever group lpIDX points to. A filled slot reached with
                ' lpIDX at 4 matches no case and is not written.
                If LabelPay02.Text <> "" Then

                    Select Case lpIDX

                        Case 1

                            ' Non-cash groups always get zero change.
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_FLG") = PAYMENT.カード
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_NAME") = PAYMENT.カード.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_AMOUNT") = CInt(LabelPay02.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_MEMO") = ""

                            lpIDX += 1

                        Case 2

                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_FLG") = PAYMENT.カード
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_NAME") = PAYMENT.カード.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_AMOUNT") = CInt(LabelPay02.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_MEMO") = ""

                            lpIDX += 1

                        Case 3

                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_FLG") = PAYMENT.カード
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_NAME") = PAYMENT.カード.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_AMOUNT") = CInt(LabelPay02.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_MEMO") = ""

                            lpIDX += 1

                    End Select

                End If

                If LabelPay03.Text <> "" Then

                    Select Case lpIDX

                        Case 1

                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_FLG") = PAYMENT.売掛
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_NAME") = PAYMENT.売掛.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_AMOUNT") = CInt(LabelPay03.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_MEMO") = ""

                            lpIDX += 1

                        Case 2

                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_FLG") = PAYMENT.売掛
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_NAME") = PAYMENT.売掛.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_AMOUNT") = CInt(LabelPay03.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_MEMO") = ""

                            lpIDX += 1

                        Case 3

                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_FLG") = PAYMENT.売掛
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_NAME") = PAYMENT.売掛.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_AMOUNT") = CInt(LabelPay03.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_MEMO") = ""

                            lpIDX += 1

                    End Select

                End If

                If LabelPay04.Text <> "" Then

                    Select Case lpIDX

                        Case 1

                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_FLG") = PAYMENT.ポイント
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_NAME") = PAYMENT.ポイント.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_AMOUNT") = CInt(LabelPay04.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_MEMO") = ""

                            lpIDX += 1

                        Case 2

                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_FLG") = PAYMENT.ポイント
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_NAME") = PAYMENT.ポイント.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_AMOUNT") = CInt(LabelPay04.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_MEMO") = ""

                            lpIDX += 1

                        Case 3

                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_FLG") = PAYMENT.ポイント
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_NAME") = PAYMENT.ポイント.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_AMOUNT") = CInt(LabelPay04.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_MEMO") = ""

                            lpIDX += 1

                    End Select

                End If

                If LabelPay05.Text <> "" Then

                    Select Case lpIDX

                        Case 1

                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_FLG") = PAYMENT.未収
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_NAME") = PAYMENT.未収.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_AMOUNT") = CInt(LabelPay05.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_MEMO") = ""

                            lpIDX += 1

                        Case 2

                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_FLG") = PAYMENT.未収
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_NAME") = PAYMENT.未収.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_AMOUNT") = CInt(LabelPay05.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_MEMO") = ""

                            lpIDX += 1

                        Case 3

                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_FLG") = PAYMENT.未収
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_NAME") = PAYMENT.未収.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_AMOUNT") = CInt(LabelPay05.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_MEMO") = ""

                            lpIDX += 1

                    End Select

                End If

                If LabelPay06.Text <> "" Then

                    Select Case lpIDX

                        Case 1

                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_FLG") = PAYMENT.その他
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_NAME") = PAYMENT.その他.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_AMOUNT") = CInt(LabelPay06.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT1_MEMO") = ""

                            lpIDX += 1

                        Case 2

                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_FLG") = PAYMENT.その他
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_NAME") = PAYMENT.その他.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_AMOUNT") = CInt(LabelPay06.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT2_MEMO") = ""

                            lpIDX += 1

                        Case 3

                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_FLG") = PAYMENT.その他
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_NAME") = PAYMENT.その他.ToString
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_AMOUNT") = CInt(LabelPay06.Text)
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_CHANGE") = 0
                            ds.Tables("DataHeader").Rows(0)("PAYMENT3_MEMO") = ""

                            lpIDX += 1

                    End Select

                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Cancel closes the modal form without writing anything to the dataset.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try

            Me.DialogResult = DialogResult.Cancel

        Catch ex As Exception

        End Try
    End Sub
End Class
