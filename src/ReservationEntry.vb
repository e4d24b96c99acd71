Imports garleTra.ConvertHelper
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Insiders.Windows.Forms
Imports ClosedXML.Excel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ReservationEntry
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Assigning a WithEvents field unhooks the Handles methods from the old control and hooks them
	''' to the new one, so replacing a control at run time keeps its handlers.
	''' </summary>
	Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
	Friend WithEvents ButtonPeriod0 As Insiders.Windows.Forms.Button
	Friend WithEvents ButtonPeriod1 As Insiders.Windows.Forms.Button
	Friend WithEvents ButtonPeriod3 As Insiders.Windows.Forms.Button
	Friend WithEvents ButtonPeriod2 As Insiders.Windows.Forms.Button
	Friend WithEvents ButtonTo As Insiders.Windows.Forms.Button
	Friend WithEvents ButtonFrom As Insiders.Windows.Forms.Button
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents DataGridViewDaily As System.Windows.Forms.DataGridView
	Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
	Friend WithEvents Panel2 As Insiders.Windows.Forms.Panel
	Friend WithEvents Label34 As System.Windows.Forms.Label
	Friend WithEvents Button29 As Insiders.Windows.Forms.Button
	Friend WithEvents Label31 As System.Windows.Forms.Label
	Friend WithEvents Button27 As Insiders.Windows.Forms.Button
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents Button26 As Insiders.Windows.Forms.Button
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents Button25 As Insiders.Windows.Forms.Button
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents Button24 As Insiders.Windows.Forms.Button
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Button2 As Insiders.Windows.Forms.Button
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Button4 As Insiders.Windows.Forms.Button
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Button5 As Insiders.Windows.Forms.Button
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Button6 As Insiders.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
	Friend WithEvents Button203 As Insiders.Windows.Forms.Button
	Friend WithEvents Button202 As Insiders.Windows.Forms.Button
	Friend WithEvents Button204 As Insiders.Windows.Forms.Button
	Friend WithEvents Button201 As Insiders.Windows.Forms.Button
	Friend WithEvents Button1 As Insiders.Windows.Forms.Button
	Friend WithEvents Button205 As Insiders.Windows.Forms.Button
	Friend WithEvents Button206 As Insiders.Windows.Forms.Button

#Region "Khai báo biến toàn cục"
	Private originalSize As Size 'Giá trị kích thước gốc form (Width, Height)
	Private graphicsDpi As Integer 'DPI của máy tính đang chạy ứng dụng
	Private dpiPercent As Integer 'Phần trăm DPI của máy tính đang chạy ứng dụng
	Private monitorWidth As Integer 'Chiều rộng của màn hình đang sử dụng
	Private monitorHeight As Integer 'Chiều cao của màn hình đang sử dụng
	Private aspectRatio As String 'Tỷ lệ của màn hình so với 1920x1080
	Private aspectWidthFirst As Single 'Tỷ lệ màn hình so với màn hình gốc khi load ứng dụng
	Private aspectHeightFirst As Single 'Tỷ lệ màn hình so với màn hình gốc khi load ứng dụng
	Private isIgnoreEvent As Boolean = False
	''' <summary>
	''' Public Integer fields read 0 until a caller assigns them.
	''' </summary>
	Public BUSINESS_DAY_FROM As Integer
	Public BUSINESS_DAY_TO As Integer
	''' <summary>
	''' Dim at class level is Private, so only this class reaches the table, and it is Nothing until
	''' assigned.
	''' </summary>
	Dim dtNewData As DataTable
#End Region

	''' <summary>
	''' InitializeComponent must run first; until it does, every WithEvents control field is Nothing
	''' and its Handles methods are not wired.
	''' </summary>
	Public Sub New()
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			' Disposing is False when called from the finalizer, where other managed objects must
			' not be touched. Components stays Nothing if the designer placed nothing in the
			' container.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			' This is kept in Finally so the base form still releases its handle and controls even
			' if disposing the container throws.
			MyBase.Dispose(disposing)
		End Try
	End Sub

End Class
