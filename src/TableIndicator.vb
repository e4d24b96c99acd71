' Windows Form designer partial that holds an indicator panel plus form-wide state: display, floor
' and mode settings, a position and size, a button, indicator label records and three label
' references. Disposal releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal is in Finally, so the form is still released if disposing the component
        ' list throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelIndicator As Insiders.Windows.Forms.Panel

   Public DISPLAY_MODE As Integer = 0

   Private dsDisplay As New DataSet

   Private FLOOR_NO As Integer = 1
   Private CURSORSMODE As Integer

   Private CHANGEPROCMODE As Integer = 0
   Private CONTROLCHANGED As Integer = 0

   Private intX As Integer
   Private intY As Integer
   Private intWidth As Integer
   Private intHeight As Integer
   Dim conButton As Button

   Private typIndicatorLabel() As TYP_INDICATOR_LABEL

   Dim objSelectControlLabelSelect As Label
   Dim objSelectControlLabel As Label
   Dim objSelectControlLabel2 As Label

   Public Sub New()
       InitializeComponent()
   End Sub
End Class
