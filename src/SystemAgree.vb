' Shows the terms-of-service PDF from the application folder, records the user's agreement and
' keeps the form's controls scaled as it is resized. Load captures the monitor size and aspect
' ratio and the starting client size. SizeChanged scales every control and its font relative to
' that stored size, then replaces it with the new size. Button200 rereads the user's DataUser row,
' sets AGREE, writes it locally and to the server, and closes with OK. Button209 closes with
' Abort.
Imports System.Threading
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D.GraphicsPath

Public Class SystemAgree
    '　リサイズに関する変数
    Private originalSize As Size
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    Private aspectRatio As String
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    Private isIgnoreEvent As Boolean = False

    Private Sub prc_Get_MonitorResolution()
        '　解像度の取得
        Me.monitorWidth = Screen.PrimaryScreen.Bounds.Width
        Me.monitorHeight = Screen.PrimaryScreen.Bounds.Height
        '　初期値の縦横比率
        Me.aspectWidthFirst = Me.monitorHeight / Me.monitorWidth
        Me.aspectHeightFirst = Me.monitorWidth / Me.monitorHeight
    End Sub

    Private Sub prc_Get_AspectRatio()
        Dim currentAsp As Single
        ' Single values are compared exactly. 1920x1080 gives 0.5625, which equals CSng(9 / 16),
        ' so the result is "16 : 9". 1366x768 gives about 0.5622, which matches no case and is
        ' stored as number text.
        currentAsp = CSng((monitorHeight / monitorWidth))
        Select Case currentAsp
            Case CSng(3 / 4)
                Me.aspectRatio = "4 : 3"
            Case CSng(4 / 5)
                Me.aspectRatio = "5 : 4"
            Case CSng(9 / 16)
                Me.aspectRatio = "16 : 9"
            Case CSng(10 / 16)
                Me.aspectRatio = "16 : 10"
            Case Else
                Me.aspectRatio = currentAsp.ToString()
        End Select
    End Sub

    Private Sub SystemAgree_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call prc_Get_MonitorResolution()
        Call prc_Get_AspectRatio()
        ' This is the baseline that SizeChanged divides by to get its first scale ratios.
        Me.originalSize = Me.ClientSize

        Dim pdfLink As String

        Try
            '   dalvaTecサービス利用規約.pdfへのリンクを生成します。
            pdfLink = My.Application.Info.DirectoryPath & "\dalvaTecサービス利用規約.pdf"
            ' Any failure to build the path or navigate is swallowed, so the form still opens with
            ' an empty browser.
            WebBrowser1.Navigate(New Uri(pdfLink))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SystemAgree_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' DPI is read only on the first paint. Other DPI values, such as 168, leave dpiPercent
        ' unchanged.
        If isIgnoreEvent = False Then
            Me.graphicsDpi = CInt(e.Graphics.DpiX)

            Select Case Me.graphicsDpi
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

    Private Sub SystemAgree_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.SuspendLayout()

        '　リサイズ可能な状態か確認する
        If Me.WindowState = FormWindowState.Minimized Then
        Else
            ' Ratios are relative to the previous size. For example, a width going from 800 to
            ' 1000 gives 1.25.
            Dim canvasWidthPercent As Single = CSng(Me.ClientSize.Width / Me.originalSize.Width)
            Dim canvasHeightPercent As Single = CSng(Me.ClientSize.Height / Me.originalSize.Height)
            Dim frmSize As SizeF = New SizeF(canvasWidthPercent, canvasHeightPercent)

            For Each ctrl As Control In Me.Controls
                '　ListBoxのサイズ調整を有効にする
                If TypeOf ctrl Is ListBox Then
                    ' Turning off IntegralHeight lets the height scale exactly instead of snapping
                    ' to whole rows.
                    CType(ctrl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctrl Is ComboBox Then
                    CType(ctrl, ComboBox).IntegralHeight = False
                End If
                '　文字の大きさをコントロールと一緒に拡大縮小する
                Dim newFontSize As Single = ctrl.Font.Size * frmSize.Height
                ctrl.Font = New Font(ctrl.Font.FontFamily, newFontSize, ctrl.Font.Style, ctrl.Font.Unit)
                '　コントロール自体の拡大縮小
                ctrl.Scale(frmSize)
            Next

            ' Resetting the baseline makes the next resize scale from the current size, so ratios
            ' are not applied twice.
            Me.originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub SystemAgree_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    Private Sub Button200_Click(sender As Object, e As EventArgs) Handles Button200.Click
        Dim clsInterfaceMulti As New InterfaceMulti

        Try
            Dim strSQL As String

            '　サービス利用規約合意を「取得」する
            strSQL = "SELECT *"
            strSQL &= " FROM DataUser"
            ' The user ID comes from the first cached DataUser row, so that table must already
            ' hold at least one row.
            strSQL &= " WHERE USER_ID = " & GlobalInformation.ds.Tables("DataUser").Rows(0)("USER_ID")

            Dim retDB As Integer = clsInterfaceMulti.DataBaseLocalRead(
                strSQL,
                GlobalInformation.ds,
                "DataUser",
                -1,
                False,
                0
            )
            ' A read result of -1 or 0 leaves the agreement unset and the dialog open.
            If retDB = -1 OrElse retDB = 0 Then
                Return
            End If

            GlobalInformation.ds.Tables("DataUser").Rows(0)("AGREE") = True

            '　サービス利用規約合意を「更新」する
            Dim erCode As Boolean = clsInterfaceMulti.DataBaseLocalUpdate(
                strSQL,
                GlobalInformation.ds,
                "DataUser",
                2,
                -1,
                False,
                0
            )
            ' On a successful update, the change is sent to the server and the UI thread pauses
            ' half a second before the OK result closes the form.
            If erCode Then
                GlobalInformation.ServerUp(strSQL, GlobalInformation.ds, "DataUser", 2)
                Thread.Sleep(500)
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Button209_Click(sender As Object, e As EventArgs) Handles Button209.Click
        ' Abort closes a modally shown form without recording agreement.
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Opens the same PDF in the program associated with that file type.
        Call GlobalInformation.DisplayAssociateFile(My.Application.Info.DirectoryPath & "\dalvaTecサービス利用規約.pdf")
    End Sub

End Class
