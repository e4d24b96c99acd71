' Not joined yet: members that the existing parts of ReservationEntry call and that no file of this part
' holds, declared so that their callers compile; written under their own issue, which removes
' this file (README, "Not joined yet").
Partial Public Class ReservationEntry
    Private Sub subDataGridView1(ByVal DGV As DataGridView, ByVal dt As DataTable)
    End Sub

    Private Sub SelectClearDisplay()
    End Sub
End Class
