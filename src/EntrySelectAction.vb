' Shows a dialog with a caller-supplied message and one, two or three choice buttons, and reports
' the pressed button through DialogResult. The caller sets SelectionText, SelectionMode and
' Selection1–Selection3 before showing the form; Shown then reveals the matching panel and copies
' the texts onto its buttons. Load records the screen resolution and the starting client size.
' Each SizeChanged scales every top-level control and its font by the ratio of the new client size
' to the stored one, then stores the new size as the next baseline.
Option Explicit On

Imports System.Runtime.InteropServices


Public Class EntrySelectAction
    ''' <summary>
    ''' Client size at the last scaling pass; SizeChanged divides the current client size by it to
    ''' get the scale factors.
    ''' </summary>
    Private originalSize As New Size
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    Private monitorWidth As Integer                               '画面の横幅
    Private monitorHeight As Integer                              '画面の縦幅
    Private aspectRatio As String                                 '画面比率
    Private aspectWidthFirst As Single                            '比率(横基準)
    Private aspectHeightFirst As Single                           '比率(縦基準)
    ''' <summary>
    ''' Set after the first handled Paint so the DPI is read only once.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False                      'イベント発生時に処理を行わないか

    Public SelectionText As String
    ''' <summary>
    ''' 1, 2 and 3 pick the one-, two- and three-button panels; any other value falls back to the
    ''' one-button panel.
    ''' </summary>
    Public SelectionMode As Integer
    Public Selection1 As String
    Public Selection2 As String
    Public Selection3 As String

    Private Sub prc_Get_MonitorResolution()

        monitorWidth = Screen.PrimaryScreen.Bounds.Width            '横の解像度の取得
        monitorHeight = Screen.PrimaryScreen.Bounds.Height          '縦の解像度の取得
        ' For a 1920x1080 screen this gives 0.5625, and aspectHeightFirst gives about 1.778.
        aspectWidthFirst = monitorHeight / monitorWidth             '比率(横基準)
        aspectHeightFirst = monitorWidth / monitorHeight            '比率(縦基準)

    End Sub

    Private Sub prc_Get_AspectRatio()

        '比率の取得
        Dim ratio As Single = monitorHeight / monitorWidth
        ' Both sides are Single, so 1080/1920 = 0.5625 equals CSng(9 / 16) and yields "16 : 9";
        ' any unlisted ratio is stored as its raw number.
        Select Case ratio
            Case CSng(3 / 4)
                aspectRatio = "4 : 3"
            Case CSng(4 / 5)
                aspectRatio = "5 : 4"
            Case CSng(9 / 16)
                aspectRatio = "16 : 9"
            Case CSng(10 / 16)
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString                                        'とりあえずそのまま出力
        End Select
    End Sub


    Private Sub EntrySelectAction_Load(sender As Object, e As EventArgs) Handles Me.Load

        prc_Get_MonitorResolution()                          '解像度の取得
        prc_Get_AspectRatio()

        'リサイズ前のクライアント サイズを保持する
        originalSize = Me.ClientSize

    End Sub

    Private Sub EntrySelectAction_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        If isIgnoreEvent = False Then

            ' DPI values other than the four listed leave dpiPercent at its previous value, which
            ' is 0 before any match.
            graphicsDpi = CInt(e.Graphics.DpiX)

            '*****************Dpiで変更する場合*****************
            Select Case graphicsDpi

                Case 96
                    dpiPercent = 100
                Case 120
                    dpiPercent = 125
                Case 144
                    dpiPercent = 150
                Case 192
                    dpiPercent = 200

            End Select

            isIgnoreEvent = True
        End If

    End Sub

    Private Sub EntrySelectAction_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        Me.SuspendLayout()

        ' Skipping the minimized state leaves the stored baseline untouched, so the window is
        ' rescaled relative to it when restored.
        If (Me.WindowState = FormWindowState.Minimized) Then
            'フォームが最小化された場合の処理
        Else

            '一度だけの計算
            Dim widthScale As Single = Me.ClientSize.Width / originalSize.Width      '幅の比率
            ' Example: a baseline of 400x300 resized to 600x450 gives factors 1.5 and 1.5, so a
            ' 10-point font becomes 15 points.
            Dim heightScale As Single = Me.ClientSize.Height / originalSize.Height   '高さの比率
            Dim scaleSize As New SizeF(widthScale, heightScale)

            'フォーム上の全てのコントロールをスケーリングする
            For Each ctrl As Control In Me.Controls

                'ListBox や ComboBox で発生する表示不良が解消する
                If TypeOf ctrl Is ListBox Then
                    DirectCast(ctrl, ListBox).IntegralHeight = False
                End If

                If TypeOf ctrl Is ComboBox Then
                    DirectCast(ctrl, ComboBox).IntegralHeight = False
                End If

                'フォントサイズの変更（scaleSize.Height は何度もサイズ計算が起きてしまう
                Dim newFontSize As Single : newFontSize = ctrl.Font.Size * scaleSize.Height
                ctrl.Font = New Font(ctrl.Font.FontFamily, newFontSize, ctrl.Font.Style, ctrl.Font.Unit)

                'コントロールのスケーリング
                ctrl.Scale(scaleSize)
            Next

            'リサイズ後のサイズを保持する。
            originalSize = Me.ClientSize

        End If

        Me.ResumeLayout()

    End Sub

    Private Sub EntrySelectAction_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    '確認
    Private Sub Button101_Click(sender As Object, e As EventArgs) Handles Button101.Click
        ' Setting DialogResult on a modally shown form closes it and returns this value from
        ' ShowDialog.
        Me.DialogResult = DialogResult.OK
    End Sub


    Private Sub Button201_Click(sender As Object, e As EventArgs) Handles Button201.Click
        ' In the two-button mode the first choice maps to Yes and the second to No.
        Me.DialogResult = DialogResult.Yes
    End Sub
    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        Me.DialogResult = DialogResult.No
    End Sub


    Private Sub Button301_Click(sender As Object, e As EventArgs) Handles Button301.Click
        ' In the three-button mode the choices map to Yes, No and Abort in order.
        Me.DialogResult = DialogResult.Yes
    End Sub
    Private Sub Button302_Click(sender As Object, e As EventArgs) Handles Button302.Click
        Me.DialogResult = DialogResult.No
    End Sub
    Private Sub Button303_Click(sender As Object, e As EventArgs) Handles Button303.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub EntrySelectAction_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Shown fires after Load, so the caller's text and mode must already be set before the
            ' form is displayed.
            Me.LabelMessage.Text = SelectionText

            Select Case SelectionMode
                Case 1
                    Me.Panel1.Visible = True
                    Me.Button101.Text = Selection1
                Case 2
                    Me.Panel2.Visible = True
                    Me.Button201.Text = Selection1
                    Me.Button202.Text = Selection2
                Case 3
                    Me.Panel3.Visible = True
                    Me.Button301.Text = Selection1
                    Me.Button302.Text = Selection2
                    Me.Button303.Text = Selection3
                Case Else
                    Me.Panel1.Visible = True
            End Select

        Catch ex As Exception

        End Try
    End Sub

End Class
