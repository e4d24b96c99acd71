' Not joined yet: members that the existing parts of AttendanceEntry call and that no file of this part
' holds, declared so that their callers compile; written under their own issue, which removes
' this file (README, "Not joined yet").
Partial Public Class AttendanceEntry
    Private Sub ListDisplay(ByVal STAFF_CODE As Integer)
    End Sub
End Class
