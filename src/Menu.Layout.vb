' Rescales the form's top-level controls and their fonts whenever the client area changes, and
' asks for confirmation before closing the form. Each resize is measured against the stored size
' originalSize, which is then replaced by the new client size, so scaling builds up step by step
' from one resize to the next.
Imports System.Data.SqlServerCe
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Insiders.Windows.Forms
Imports Newtonsoft.Json


Partial Public Class Menu
    Inherits Form

    Private Sub Menu_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged

        Me.SuspendLayout()
        ' A minimized form has a zero-sized client area, so scaling would use a ratio of zero and
        ' give a zero font size.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Example: going from 800x600 to 1000x600 gives X 1.25 and Y 1.0, so widths grow while
            ' fonts stay the same size.
            Dim resizeRatioX As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim resizeRatioY As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            Dim ratio As SizeF = New SizeF(resizeRatioX, resizeRatioY)

            For Each Ctrl As Control In Me.Controls
                ' With IntegralHeight off, the scaled height is kept instead of snapping to whole
                ' rows.
                If TypeOf Ctrl Is ListBox Then
                    CType(Ctrl, ListBox).IntegralHeight = False
                End If

                If TypeOf Ctrl Is ComboBox Then
                    CType(Ctrl, ComboBox).IntegralHeight = False
                End If

                ' Font size follows only the vertical ratio.
                Dim originalFontSize As Single = Ctrl.Font.Size * ratio.Height
                Dim oldFont As Font = Ctrl.Font
                Ctrl.Font = New Font(oldFont.FontFamily, originalFontSize, oldFont.Style, oldFont.Unit)
                ' An inherited font still belongs to the form, so only a control's own font is released.
                If oldFont IsNot Me.Font AndAlso oldFont IsNot Control.DefaultFont Then
                    oldFont.Dispose()
                End If

                Ctrl.Scale(ratio)
            Next

            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()

    End Sub

    Private Sub Menu_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
    End Sub

#Region "操作ボタン"

    Private Sub ButtonEND_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEND.Click
        Try
            Dim msgbox As New MessageFormBox
            msgbox.MessageText = "終了しますか？"
            msgbox.MessageMode = 2

            ' Only a Yes answer closes the form.
            Dim dialog_result As DialogResult = msgbox.ShowDialog
            If dialog_result = DialogResult.Yes Then
                msgbox.Close()
                msgbox.Dispose()
                Me.Close()

            Else
                msgbox.Close()
                msgbox.Dispose()

            End If

        Catch ex As Exception
            ' If showing the dialog fails, the form still closes.
            Me.Close()
        End Try
    End Sub

#End Region

End Class
