' Not joined yet: members that the existing parts of TableIndicator call and that no file of this part
' holds, declared so that their callers compile; written under their own issue, which removes
' this file (README, "Not joined yet").
Partial Public Class TableIndicator
    Private Sub InitializeComponent()
    End Sub

    Private Sub FormTableImage_ReLoad()
    End Sub

    Private Sub subControlDisplay()
    End Sub

    Private Sub Label_MouseUp(sender As Object, e As MouseEventArgs)
    End Sub
End Class
