' Stand-in for the third-party Insiders.Windows.Forms controls, which cannot be had here.
' Button and Panel inherit the Windows Forms ones and add only Angle: the corner arc in pixels,
' painted as rounded corners in the control's BackColor.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Insiders.Windows.Forms

    Friend Module RoundedPath
        Friend Function Create(ByVal rect As Rectangle, ByVal angle As Integer) As GraphicsPath
            Dim path As New GraphicsPath()
            Dim arc As Integer = Math.Min(angle, Math.Min(rect.Width, rect.Height))
            If arc <= 0 Then
                path.AddRectangle(rect)
                Return path
            End If
            path.AddArc(rect.X, rect.Y, arc, arc, 180, 90)
            path.AddArc(rect.Right - arc, rect.Y, arc, arc, 270, 90)
            path.AddArc(rect.Right - arc, rect.Bottom - arc, arc, arc, 0, 90)
            path.AddArc(rect.X, rect.Bottom - arc, arc, arc, 90, 90)
            path.CloseFigure()
            Return path
        End Function

        Friend Function FillColor(ByVal c As Control) As Color
            If c.BackColor.IsEmpty OrElse c.BackColor = Color.Transparent Then Return Color.FromArgb(48, 48, 48)
            If c.BackColor.ToArgb = Color.Black.ToArgb Then Return Color.FromArgb(48, 48, 48)
            Return c.BackColor
        End Function
    End Module

    Public Class Button
        Inherits System.Windows.Forms.Button

        Private _angle As Integer = 20

        Public Property Angle As Integer
            Get
                Return _angle
            End Get
            Set(value As Integer)
                _angle = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(If(Parent Is Nothing, Color.Black, Parent.BackColor))
            Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)
            Using path As GraphicsPath = RoundedPath.Create(rect, _angle)
                Using brush As New SolidBrush(If(Enabled, FillColor(Me), Color.FromArgb(30, 30, 30)))
                    g.FillPath(brush, path)
                End Using
                Using pen As New Pen(Color.Gray)
                    g.DrawPath(pen, path)
                End Using
            End Using
            TextRenderer.DrawText(g, Text, Font, rect, If(Enabled, ForeColor, Color.Gray),
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub
    End Class

    Public Class Panel
        Inherits System.Windows.Forms.Panel

        Private _angle As Integer = 20

        Public Property Angle As Integer
            Get
                Return _angle
            End Get
            Set(value As Integer)
                _angle = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(If(Parent Is Nothing, Color.Black, Parent.BackColor))
            Using path As GraphicsPath = RoundedPath.Create(New Rectangle(0, 0, Width - 1, Height - 1), _angle)
                Using brush As New SolidBrush(FillColor(Me))
                    g.FillPath(brush, path)
                End Using
                Using pen As New Pen(Color.DimGray)
                    g.DrawPath(pen, path)
                End Using
            End Using
        End Sub
    End Class

End Namespace
