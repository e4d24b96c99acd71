' Designer-side partial declaration of the Account Windows Form, listing its labels and a custom
' button along with form-level fields for size, display metrics, reservation values and a print
' buffer. The only behaviour here is Dispose, which releases the component container and then
' hands off to the base Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Account
    Inherits System.Windows.Forms.Form

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents LabelPayName3 As System.Windows.Forms.Label
    Friend WithEvents LabelPayName2 As System.Windows.Forms.Label
    Friend WithEvents LabelPayName1 As System.Windows.Forms.Label
    Friend WithEvents Label3900 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label5400 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button10001 As Insiders.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

    ''' <summary>
    ''' Size is a structure, so this starts at zero width and height until assigned.
    ''' </summary>
    Dim originalSize As Size

    ''' <summary>
    ''' These Integer fields start at 0 until set.
    ''' </summary>
    Dim graphicsDpi As Integer
    Dim dpiPercent As Integer
    Dim monitorWidth As Integer
    Dim monitorHeight As Integer

    ''' <summary>
    ''' The String starts as Nothing and the Single values at 0.
    ''' </summary>
    Dim aspectRatio As String
    Dim aspectWidthFirst As Single
    Dim aspectHeightFirst As Single

    ''' <summary>
    ''' Any code holding the form instance can read or write these public fields. The Integer fields
    ''' start at 0 and TABLE_NAME at Nothing.
    ''' </summary>
    Public RESERVATION_NO As Integer
    Public BUSINESS_DAY As Integer
    Public CHECK_NO As Integer
    Public TABLE_NO As Integer
    Public TABLE_NAME As String
    Public SERVICE_RATE As Integer
    Public ACT_MODE As Integer
    Dim dsReservationBackup As DataTable

    ''' <summary>
    ''' These arrays are Nothing until sized, for example with ReDim, so indexing them first throws.
    ''' </summary>
    Dim strPrintBuffer() As String
    Dim intPrintBufferCounterAttr() As Integer
    Dim intPrintBufferCounter As Integer

    'Form도 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if components.Dispose throws.
        Try
            ' When disposing is False (the finalizer path), managed components are skipped. The
            ' Nothing check covers a form without a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
