' Declares the menu form's controls and its form-level state: a menu panel, an end panel with one
' end button, a category panel with eighteen category buttons, thirty-six menu buttons, two text
' boxes and four labels. The constructor builds the controls, and Dispose releases the components
' container before the base form cleans up. The remaining fields hold a size, DPI and monitor
' values, aspect values, a Boolean flag and a category number, which the other members of this
' partial class share.
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Menu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs InitializeComponent before returning, so the designer-created controls exist as soon as
    ''' a Menu instance is constructed.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only when disposing is True. A finalizer-path call
            ' with False skips them, and a components value of Nothing is tolerated rather than
            ' dereferenced.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base Form is still disposed if releasing components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets members of this class attach handlers with Handles clauses, and assigning a
    ''' new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents MenuPanel As Insiders.Windows.Forms.Panel
    Friend WithEvents EndPanel As Insiders.Windows.Forms.Panel
    Friend WithEvents ButtonEND As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryPanel As Insiders.Windows.Forms.Panel
    Friend WithEvents CategoryButton01 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton06 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton05 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton04 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton03 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton02 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton18 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton17 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton16 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton15 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton14 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton13 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton12 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton11 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton10 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton09 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton08 As Insiders.Windows.Forms.Button
    Friend WithEvents CategoryButton07 As Insiders.Windows.Forms.Button
    ''' <summary>
    ''' The declaration order runs from 36 down to 01, but it has no effect; each button is reached
    ''' only by its field name.
    ''' </summary>
    Friend WithEvents MenuButton36 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton35 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton34 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton33 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton32 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton31 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton30 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton29 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton28 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton27 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton26 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton25 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton24 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton23 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton22 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton21 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton20 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton19 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton18 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton17 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton16 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton15 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton14 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton13 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton12 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton11 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton10 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton09 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton08 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton07 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton06 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton05 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton04 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton03 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton02 As Insiders.Windows.Forms.Button
    Friend WithEvents MenuButton01 As Insiders.Windows.Forms.Button
    Friend WithEvents TextBoxRun2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRun As System.Windows.Forms.TextBox
    Friend WithEvents LabelSysMess1 As System.Windows.Forms.Label
    Friend WithEvents LabelSysMess2 As System.Windows.Forms.Label
    Friend WithEvents LabelSysMess3 As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label

    ''' <summary>
    ''' Holds Size's default of zero width and zero height until something assigns it.
    ''' </summary>
    Dim originalSize As Size

    ' DPI関連 
    Dim graphicsDpi As Integer
    Dim dpiPercent As Integer
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer
    ''' <summary>
    ''' Unlike the numeric width and height fields around it, the aspect ratio is kept as a String.
    ''' </summary>
    Dim aspectRatio As String
    ''' <summary>
    ''' These Single fields sit alongside the String aspect ratio and start at zero.
    ''' </summary>
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single

    ''' <summary>
    ''' Starts False. As a form-level field, it keeps its value between calls to the handlers in
    ''' this class.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False
    ''' <summary>
    ''' Starts at zero, which lies outside the 01 to 18 numbering of the category buttons.
    ''' </summary>
    Dim CategoryButtonNo As Integer = 0

    ''' <summary>
    ''' Both fields are set to zero explicitly, the same value an Integer would have by default.
    ''' </summary>
    Dim lpdwFlags As Integer = 0
    Dim dwReserved As Integer = 0
End Class
