''' <summary>
''' Displays a dialog that takes a caption and a starting time through ENTRY_LABEL and ENTRY_DATE,
''' loads them into the label and time picker on Load, and returns the picker's value in ENTRY_DATE
''' when the entry button sets DialogResult to OK. Button1 closes with Abort and leaves ENTRY_DATE
''' unchanged. Load also records the primary screen's size, its aspect ratio and the starting client
''' size. The first Paint records the DPI. Each non-minimized SizeChanged rescales the child
''' controls and replaces their fonts, releasing each old font.
''' </summary>
Public Class EntryTimeOnly
    '--------------------------------------------''
    '           Variable Privates                ''
    '--------------------------------------------''
    Dim originalSize As Size      '最初のクライアントエリアのサイズを保存
    Dim graphicsDpi As Integer       'フォームを表すGraphicsオブジェクトの現在の解像度（dpi）を保存するための変数
    Dim dpiPercent As Integer           '解像度（dpi）の拡大率を入れる変数
    Dim monitorWidth As Integer       'モニターの横幅を保存する
    Dim monitorHeight As Integer       'モニターの高さを保存する
    Dim aspectRatio As String     'モニターのアスペクト比を保存
    Dim aspectWidthFirst As Single  '幅が基準の場合の変換率
    Dim aspectHeightFirst As Single  '高さが基準の場合の変換率

    '====一度しか実行しないためのフラグ====''
    Private isIgnoreEvent As Boolean = False

    '--------------------------------------------''
    '           Variable Publics                 ''
    '--------------------------------------------''
    Public ENTRY_LABEL As String
    ''' <summary>
    ''' Assigned to the picker on Load, so it must be set before the form loads to a value inside
    ''' the picker's range. The default Date lies below DateTimePicker's minimum, and assigning it
    ''' raises an exception.
    ''' </summary>
    Public ENTRY_DATE As Date


#Region "　Windows フォーム デザイナーで生成されたコード　"
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
#End Region

    Private Sub prc_Get_MonitorResolution()
        'モニターの解像度の取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        '幅が基準の場合の変換率（３：４＝０．７５）を計算しておく
        aspectWidthFirst = monitorHeight / monitorWidth
        '高さが基準の場合の変換率（４：３＝１．３３）を計算しておく
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    Private Sub prc_Get_AspectRatio()

        ' Single lets the quotient match the F literals; for example 768 / 1024 is exactly 0.75
        ' and selects "4 : 3".
        Dim num As Single

        'モニター解像度のアスペクト比を計算（端数が出るのでSingle)
        num = monitorHeight / monitorWidth

        'モニター解像度のアスペクト比を計算
        Select Case num
            Case 0.75F           'モニター解像度：1024x768,800x600
                aspectRatio = "4 : 3"
            Case 0.8F            'モニター解像度：1280x1024
                aspectRatio = "5 : 4"
            Case 0.5625F         'モニター解像度：1280x720,1600x900,1920x1080,
                aspectRatio = "16 : 9"
            Case 0.625F          'モニター解像度：1280x800,1680x1050,1920x1200,3840x2400
                aspectRatio = "16 : 10"
            ' A ratio such as 900 / 1440 = 0.625 matches "16 : 10", while one with no exact match
            ' is kept as number text.
            Case Else
                aspectRatio = num.ToString           '該当しなければそのまま数字を出す
        End Select

    End Sub

    Private Sub EntryTimeOnly_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resolution first, because prc_Get_AspectRatio divides the stored monitor height and
        ' width.
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()

        'フォームの初期サイズを記憶しておく
        originalSize = Me.ClientSize

        Me.LabelEntry.Text = Me.ENTRY_LABEL
        ' Setting Value here is where an out-of-range ENTRY_DATE fails.
        Me.EntryTimeOnlyTimePicker.Value = Me.ENTRY_DATE
    End Sub

    ''' <summary>
    ''' Records the DPI on the first paint only; the flag set at the end makes all later paints skip
    ''' this block.
    ''' </summary>
    Private Sub TemplateForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        '--- --- --- --- --- ---
        ' dpi拡大率の取得
        '--- --- --- --- --- ---
        'Paintイベントの発生時にdpiを確認する
        If Not Me.isIgnoreEvent Then
            'Graphicsのdpiをintにキャスト
            Me.graphicsDpi = CInt(e.Graphics.DpiX)

            ' Values other than 96, 120, 144 and 192 leave dpiPercent unchanged.
            Select Case Me.graphicsDpi
                Case 96
                    '100%拡大表示
                    Me.dpiPercent = 100
                Case 120
                    '125%拡大表示
                    Me.dpiPercent = 125
                Case 144
                    '150%拡大表示
                    Me.dpiPercent = 150
                Case 192
                    '200%拡大表示
                    Me.dpiPercent = 200
            End Select

            'イベント無視フラグを立てる
            Me.isIgnoreEvent = True

            '以降、Paintイベントの発生はスルーされる
        End If
    End Sub

    ''' <summary>
    ''' Ratios are taken against the size saved after the previous resize, so successive resizes
    ''' build on each other.
    ''' </summary>
    Private Sub TemplateForm_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        Me.SuspendLayout()

        'サイズを小さくしすぎると表示が死ぬので最小化された時は処理を行わない。
        If Me.WindowState <> FormWindowState.Minimized Then
            'コントロール群の大きさをこのフォームの大きさに対する比率に応じて再設定する
            '元のフォームの大きさに対するクライアントエリアの比率を幅と高さについて求めます。
            Dim widthRatio As Single = Me.ClientSize.Width / Me.originalSize.Width
            ' For example, 300x150 to 450x300 gives widthRatio 1.5 and heightRatio 2.
            Dim heightRatio As Single = Me.ClientSize.Height / Me.originalSize.Height

            'コントロールをリサイズするための比率オブジェクトを作成します。
            Dim scale As New SizeF(widthRatio, heightRatio)

            Dim ctrl As Control
            ' Only direct children are enumerated; Control.Scale on a container also scales the
            ' positions and sizes of its children.
            For Each ctrl In Me.Controls
                'コントロール内のすべてのアイテムの大きさが同時に変わるようにIntegralHeight=falseにする
                If TypeOf ctrl Is ListBox Then CType(ctrl, ListBox).IntegralHeight = False
                If TypeOf ctrl Is ComboBox Then CType(ctrl, ComboBox).IntegralHeight = False
                ' Text size tracks height only: with heightRatio 2, a 9 pt font becomes 18 pt.
                Dim fontSize As Single = ctrl.Font.Size * scale.Height
                ' The old font is kept so it can be released once replaced. The form's own Font is
                ' skipped because a control with no font of its own returns that shared object,
                ' and disposing it would break the form and its other controls.
                Dim oldFont As System.Drawing.Font = ctrl.Font
                ctrl.Font = New System.Drawing.Font(oldFont.FontFamily, fontSize, oldFont.Style, oldFont.Unit)
                If oldFont IsNot Me.Font Then oldFont.Dispose()
                ctrl.Scale(scale)
            Next

            '次のリサイズのために、現在のクライアントエリアサイズをoriginalSizeに保存します。
            originalSize = Me.ClientSize

        End If

        Me.ResumeLayout()
    End Sub

    '--------------------------------------------''
    '       リサイズ終了時に実行する処理         ''
    '--------------------------------------------''
    Private Sub TemplateForm_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.ResizeEnd

    End Sub


    ''' <summary>
    ''' The picker value is copied before DialogResult is set, so ENTRY_DATE holds the chosen time
    ''' when the dialog closes.
    ''' </summary>
    Private Sub ButtonEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEntry.Click
        ENTRY_DATE = Me.EntryTimeOnlyTimePicker.Value
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Abort closes the dialog without writing ENTRY_DATE, so callers tell this exit from the entry
    ''' button by DialogResult.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub
End Class
