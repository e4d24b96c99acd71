' Defines the designer half of an attendance-entry window form: WithEvents control fields, plus
' private fields for screen size, DPI, aspect and an event-suppression flag, and two public
' integer bounds that start at 0 until assigned. The constructor calls InitializeComponent so that
' controls exist before any other code on the form uses them, and Dispose frees the designer
' container before the base form disposes.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AttendanceEntry
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button11 As Insiders.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button14 As Insiders.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Button15 As Insiders.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Button16 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button202 As Insiders.Windows.Forms.Button
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
    Friend WithEvents Button201 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel6 As Insiders.Windows.Forms.Panel
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button27 As Insiders.Windows.Forms.Button
    Friend WithEvents Button29 As Insiders.Windows.Forms.Button
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextBoxRun As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRun2 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Class-level Dim fields are Private to this form and hold default values (zero, Nothing or
    ''' False) until code assigns them.
    ''' </summary>
    Dim originalSize As Size
    Dim graphicsDpi As Integer
    Dim dpiPercent As Integer

    Dim monitorWidth As Integer
    Dim monitorHeight As Integer

    Dim aspectRatio As String

    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single

    Dim isIgnoreEvent As Boolean = False

    Public BUSINESS_DAY_FROM As Integer
    Public BUSINESS_DAY_TO As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components can be Nothing, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so base-form cleanup still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
