' Not joined yet: declared with only the members its callers set, so that they compile; the
' screen itself is written under its own issue and replaces this file (README, "Not joined yet").
Public Class TableInfoEntry
    Inherits System.Windows.Forms.Form
    Public intMode As Integer
    Public strTitle As String
    Public strTable As String
    Public intService As Integer
    Public intSize As Integer
End Class
