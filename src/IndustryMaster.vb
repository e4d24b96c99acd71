' Not joined yet: declared with only the members its callers set, so that they compile; the
' screen itself is written under its own issue and replaces this file (README, "Not joined yet").
Public Class IndustryMaster
    Inherits System.Windows.Forms.Form
End Class
