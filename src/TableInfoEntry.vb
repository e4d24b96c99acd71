''' <summary>
''' Entry dialog for a new floor shape. intMode ENTRY_MODE.Add asks for a table's name and service
''' rate (intService, in and out); intMode 1 asks for a sticky note's text and one of three sizes
''' (intSize: 1 large, 2 medium, 3 small). strTitle captions the text entry and strTable returns
''' it. The result is OK from 確定 and Cancel from キャンセル.
''' </summary>
Public Class TableInfoEntry

    Public intMode As Integer
    Public strTitle As String
    Public strTable As String
    Public intService As Integer
    '　付箋の大きさは「中」から選び始める
    Public intSize As Integer = 2

    Private Sub TableInfoEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelEntry.Text = strTitle
        txtInput.Text = strTable
        txtService.Text = intService
        '　付箋は大きさ、テーブルはサービス料率
        If intMode = 1 Then
            LabelSub.Text = "大きさ"
            txtService.Visible = False
            LabelPercent.Visible = False
            Call SizeDisplay()
        Else
            LabelSub.Text = "サービス料"
            ButtonSize1.Visible = False
            ButtonSize2.Visible = False
            ButtonSize3.Visible = False
        End If
    End Sub

    '　選ばれている大きさを緑で示す
    Private Sub SizeDisplay()
        For Each objButton As Insiders.Windows.Forms.Button In {ButtonSize1, ButtonSize2, ButtonSize3}
            If objButton.Name = "ButtonSize" & intSize Then
                objButton.BackColor = Color.Green
            Else
                objButton.BackColor = Color.Black
            End If
        Next
    End Sub

    Private Sub ButtonSize_Click(sender As Object, e As EventArgs) Handles ButtonSize1.Click, ButtonSize2.Click, ButtonSize3.Click
        intSize = CInt(Microsoft.VisualBasic.Right(DirectCast(sender, Control).Name, 1))
        Call SizeDisplay()
    End Sub

    Private Sub ButtonEntry_Click(sender As Object, e As EventArgs) Handles ButtonEntry.Click
        strTable = txtInput.Text
        ' As in EntryNum, the rate text is converted by Visual Basic rules, so it must hold a
        ' number.
        If intMode <> 1 Then
            intService = txtService.Text
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
