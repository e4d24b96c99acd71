''' <summary>
''' Modal dialog that shows a caption and a number set by the caller, lets the user edit the number
''' as text, and returns it through ENTRY_NUM. The caller sets ENTRY_LABEL and ENTRY_NUM before
''' showing the form. The entry button closes with OK only when the text is numeric. Resizing scales
''' the font and bounds of each direct child by the change since the previous client size, and skips
''' minimized or zero-size states.
''' </summary>
Public Class EntryNum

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
    ''' <summary>
    ''' Read by Load to fill the text box, and overwritten only when the entry button accepts
    ''' numeric text.
    ''' </summary>
    Public ENTRY_NUM As Double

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
        ' 1024/1280 converts to exactly 0.8F, so the Single literal matches where a Double 0.8
        ' would not; a screen such as 1366 by 768 falls through to the numeric text.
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

    Private Sub EntryNum_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'モニターの解像度とアスペクト比と描画倍率を求める
        Call prc_Get_MonitorResolution()
        'モニターのアスペクト比を取得する
        Call prc_Get_AspectRatio()
        'フォームの初期サイズを設定する
        originalSize = ClientSize

        LabelEntry.Text = ENTRY_LABEL
        ' Implicit Double to String conversion uses the current culture, so 1.5 may appear as
        ' "1,5" where the comma is the decimal separator.
        txtInput.Text = ENTRY_NUM

    End Sub

    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If isIgnoreEvent = False Then
            graphicsDpi = CType(e.Graphics.DpiX, Integer)

            'ディスプレイの拡大率を求める
            Select Case graphicsDpi
                ' With no matching case, dpiPercent stays at its initial 0, because this block
                ' runs only on the first Paint.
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

        ' Requiring a positive client size keeps the ratios above zero, which Font would reject as
        ' a size. It also keeps originalSize from becoming zero, which the next division would
        ' need as a divisor.
        If Me.WindowState <> FormWindowState.Minimized AndAlso Me.ClientSize.Width > 0 AndAlso Me.ClientSize.Height > 0 Then
            'リサイズ事のフォームサイズを求める
            resizedX = CType(Me.ClientSize.Width / originalSize.Width, Single)
            resizedY = CType(Me.ClientSize.Height / originalSize.Height, Single)
            'リサイズ比率を設定する
            resizedRatio = New SizeF(resizedX, resizedY)
            'フォーム上のコントロールを比例してリサイズする
            For Each ctrl As Control In Me.Controls
                If TypeOf ctrl Is ListBox Then
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If
                Dim frontSize As Single
                ' A 12 point font becomes 9 points when the client height goes from 200 to 150;
                ' width changes do not affect it.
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


    Private Sub ButtonEntry_Click(sender As Object, e As EventArgs) Handles ButtonEntry.Click
        ' Non-numeric text leaves the dialog open with no message, and ENTRY_NUM keeps its value.
        If Not IsNumeric(txtInput.Text) Then
            Exit Sub
        End If
        ' The String to Double conversion runs only after IsNumeric passes; setting DialogResult
        ' to OK then closes the modal form.
        ENTRY_NUM = txtInput.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub


End Class
