''' <summary>
''' Mirrors TableBD: Text1 fills the left 100 pixels and RA followed by " t" fills the 50-pixel cell
''' after the gray divider at x 100, with a black line on the left edge.
''' </summary>
Public Class TableBI

    Inherits System.Windows.Forms.UserControl

    Public Text1 As String
    Public RA As Decimal

    Private g As Graphics

    Private Rect1 As New RectangleF(100, 0, 50, 40)
    Private Rect2 As New RectangleF(0, 0, 100, 40)

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        g = pe.Graphics

        g.DrawLine(BlackPen, 0, 0, 0, 40) 'Línea del borde izquierdo

        g.DrawLine(GrayPen, 100, 0, 100, 40) 'Línea vertical izquierda

        g.DrawString(RA & " t", Font2, BlackBrush, Rect1, Format) 'a
        g.DrawString(Text1, Font2, BlackBrush, Rect2, Format) 'b

    End Sub

End Class
