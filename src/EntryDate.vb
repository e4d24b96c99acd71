''' <summary>
''' Modal dialog that shows a caption and a date set by the caller and returns the picked date
''' through ENTRY_DATE. The caller sets ENTRY_LABEL and ENTRY_DATE before showing the form, and Load
''' copies them into the controls. The entry button writes the date back and closes with OK; the
''' other button closes with Abort. On each resize, the font and bounds of each direct child are
''' scaled by the change since the previous client size.
''' </summary>
Public Class EntryDate

    ''' <summary>
    ''' Client size at the last rescale; SizeChanged divides by it and then replaces it, so going
    ''' from 400 to 600 wide gives a ratio of 1.5.
    ''' </summary>
    Dim originalSize As Size
    Dim graphicsDpi As Integer
    Dim dpiPercent As Integer
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    Dim aspectRatio As String
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single
    Private isIgnoreEvent As Boolean = False
    Public ENTRY_LABEL As String
    Public ENTRY_DATE As DateTime

    'モニターの解像度とアスペクト比と描画倍率を求める
    Private Sub prc_Get_MonitorResolution()
        'モニターの解像度の横幅を取得する
        monitorWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        'モニターの解像度の縦幅を取得する
        monitorHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        '何対何のアスペクト比かを求める
        aspectWidthFirst = CType(monitorHeight / monitorWidth, Single)
        aspectHeightFirst = CType(monitorWidth / monitorHeight, Single)

    End Sub

    'モニターのアスペクト比を取得する
    Private Sub prc_Get_AspectRatio()
        Dim aspect As Single

        'アスペクト比を求める
        aspect = CType(monitorHeight / monitorWidth, Single)
        ' Matching is exact: 1080/1920 is exactly 0.5625 and gives "16 : 9", while 768/1366 falls
        ' to Case Else. The F suffix is needed because 0.8 rounded to Single differs from the
        ' Double 0.8.
        Select Case aspect
            Case 0.75
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625
                aspectRatio = "16 : 9"
            Case 0.625
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = aspect.ToString
        End Select

    End Sub

    Private Sub EntryDate_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'モニターの解像度とアスペクト比と描画倍率を求める
        Call prc_Get_MonitorResolution()
        'モニターのアスペクト比を取得する
        Call prc_Get_AspectRatio()
        'フォームの初期サイズを設定する
        originalSize = ClientSize

        LabelEntry.Text = ENTRY_LABEL
        ' The picker rejects values outside its MinDate to MaxDate range, so the caller must set
        ' ENTRY_DATE before showing; the DateTime default lies below that range.
        EntryDateTimePicker.Value = ENTRY_DATE

    End Sub

    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If isIgnoreEvent = False Then
            ' Known DPI values map to a scale percentage, for example 120 to 125; any other value
            ' leaves dpiPercent as it was.
            graphicsDpi = CType(e.Graphics.DpiX, Integer)

            'ディスプレイの拡大率を求める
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

            'Resizeイベントの2回目の発生を無視する
            isIgnoreEvent = True
        End If
    End Sub

    Private Sub TemplateForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Dim resizedX As Single
        Dim resizedY As Single
        Dim resizedRatio As SizeF

        Me.SuspendLayout()

        ' While the form is minimized nothing is measured, so originalSize keeps the size from
        ' before minimizing and restoring gives a ratio of 1.
        If Me.WindowState <> FormWindowState.Minimized Then
            'リサイズ事のフォームサイズを求める
            resizedX = CType(Me.ClientSize.Width / originalSize.Width, Single)
            resizedY = CType(Me.ClientSize.Height / originalSize.Height, Single)
            'リサイズ比率を設定する
            resizedRatio = New SizeF(resizedX, resizedY)
            'フォーム上のコントロールを比例してリサイズする
            For Each ctrl As Control In Me.Controls
                ' IntegralHeight is turned off so list and combo boxes take the exact scaled
                ' height instead of snapping to whole rows.
                If TypeOf ctrl Is ListBox Then
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If
                Dim frontSize As Single
                ' Font size follows the height ratio only: a 9 point font becomes 13.5 points when
                ' the client height goes from 300 to 450.
                frontSize = ctrl.Font.Size * resizedRatio.Height
                ctrl.Font = New Font(ctrl.Font.FontFamily, frontSize, ctrl.Font.Style, ctrl.Font.Unit)
                ctrl.Scale(resizedRatio)
            Next

            'フォームが現在の大きさを記憶しておく
            originalSize = Me.ClientSize
        End If

        Me.ResumeLayout()
    End Sub

    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it, so ENTRY_DATE is stored first and is ready
    ''' when ShowDialog returns OK.
    ''' </summary>
    Private Sub ButtonEntry_Click(sender As Object, e As EventArgs) Handles ButtonEntry.Click
        ENTRY_DATE = EntryDateTimePicker.Value
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

End Class
