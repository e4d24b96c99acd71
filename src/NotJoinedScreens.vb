' Screens that the Menu, the floor and the salary screens open but that no file of this part holds.
' Each is declared here with only the members its callers set, so that its callers compile; each
' screen is written under its own issue and then leaves this file (README, "Not joined yet").

Public Class DandWEntry
    Inherits System.Windows.Forms.Form
End Class

Public Class SectionSalesFlashReport
    Inherits System.Windows.Forms.Form
End Class

Public Class DailyWorkRecordReportList
    Inherits System.Windows.Forms.Form
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
End Class

Public Class DailyReportList
    Inherits System.Windows.Forms.Form
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
End Class

Public Class DailyExpenses
    Inherits System.Windows.Forms.Form
    Public BUSINESS_YM As Integer
End Class

Public Class MenuItemMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class StaffMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class CustomerMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class PresetMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class SetItemMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class NominateItemMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class DiscountMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class SubscriptionMaster
    Inherits System.Windows.Forms.Form
End Class

Public Class DescriptionMaster
    Inherits System.Windows.Forms.Form
End Class

Public Class IndustryMaster
    Inherits System.Windows.Forms.Form
End Class

Public Class CustomerBottle
    Inherits System.Windows.Forms.Form
End Class

Public Class MemberMaintenance
    Inherits System.Windows.Forms.Form
End Class

Public Class MemberPointReport
    Inherits System.Windows.Forms.Form
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
End Class

Public Class MemberLineMessage
    Inherits System.Windows.Forms.Form
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
End Class

Public Class MemberPointMaintenance
    Inherits System.Windows.Forms.Form
    Public LINE_UserID As String
End Class

Public Class TableInfoEntry
    Inherits System.Windows.Forms.Form
    Public intMode As Integer
    Public strTitle As String
    Public strTable As String
    Public intService As Integer
    Public intSize As Integer
End Class

Public Class StaffSalaryList
    Inherits System.Windows.Forms.Form
    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer
End Class
' Members that the existing parts of these classes call and that no file of this part holds.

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

Partial Public Class AttendanceEntry
    Private Sub ListDisplay(ByVal STAFF_CODE As Integer)
    End Sub
End Class

Partial Public Class ReservationEntry
    Private Sub subDataGridView1(ByVal DGV As DataGridView, ByVal dt As DataTable)
    End Sub

    Private Sub SelectClearDisplay()
    End Sub
End Class

Partial Public Class ExcelOutput
    Public Function StaffSalaryExcel(ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        Return False
    End Function

    Public Function HostessRewardExcel(ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
        Return False
    End Function
End Class
