' Not joined yet: members that the existing parts of ExcelOutput call and that no file of this part
' holds, declared so that their callers compile; written under their own issue, which removes
' this file (README, "Not joined yet").
Partial Public Class ExcelOutput
    Public Function StaffSalaryExcel(ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        Return False
    End Function

    Public Function HostessRewardExcel(ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        Return False
    End Function
End Class
