''' <summary>
''' Draws Tramos spans 250 pixels wide, with a label over each support line and a bottom row of two
''' R values per span. With several spans that row rises 25 pixels above a row of sums across inner
''' supports, and VIzquierdo or VDerecho add an outer column.
''' </summary>
Public Class TableB

    Inherits System.Windows.Forms.UserControl

    Private g As Graphics
    Private x As Integer
    Private n1 As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        g = pe.Graphics

        Dim t1 As Integer
        Dim t2 As Integer

        Dim Rect1 As RectangleF
        Dim Rect2 As RectangleF
        Dim Rect3 As RectangleF
        Dim RectAux As RectangleF

        ' A t2 of 25 lifts the per-span cells so the bottom 26 pixels can hold the summed row.
        If Tramos > 1 Then
            t2 = 25
        End If

        ' The division is rounded on assignment: a height of 184 gives (184-61)/41 = 3 gray lines,
        ' at y 61, 102 and 143.
        Dim n As Integer = (Me.Height - 61) / 41

        'Dibujar líneas horizontales
        For x = 1 To n
            g.DrawLine(GrayPen, 0, 20 + x * 41, Me.Width, 20 + x * 41)
        Next x

        'Dibujar rectángulo y líneas verticales laterales
        g.DrawRectangle(BlackPen, 0, 20, Me.Width - 1, Me.Height - 21)

        If VIzquierdo = True And Tramos > 1 Then
            t1 = 150 : n1 = 143
            g.DrawLine(BlackPen, 80, Me.Height - 26 - t2, 80, Me.Height)
            Rect1 = New RectangleF(80, Me.Height - 26 - t2, 70, 25)
            g.DrawString(R(0) & " t", Font2, BlackBrush, Rect1, Format)
            g.DrawLine(BlackPen, 80, Me.Height - 26, 220, Me.Height - 26)
            RectAux = New RectangleF(80, Me.Height - 26, 140, 25)
            Dim RectReac1 As RectangleF = RectAux
            g.DrawString(R(0) + R(1) & " t", Font2, BlackBrush, RectReac1, Format)
        Else
            ' n1 then places the RA label: 143 is 7 pixels left of the first support at t1 = 150;
            ' otherwise the label sits at the left edge.
            n1 = 0
        End If

        'Reacción izquierda
        g.DrawString("RA", Font2, BlackBrush, n1, 2)

        For x = 1 To Tramos + 1 'Dibujar líneas verticales principales
            n1 = t1 + ((x - 1) * 250)
            g.DrawLine(BlackPen, n1, 16, n1, Me.Height - 1 - t2)
        Next x

        'Mostrar reacciones intermedias
        For x = 1 To Tramos - 1
            n1 = t1 + (x * 250)
            ' Chr(x + 65) yields B for x = 1, so inner supports read RB, RC and so on.
            g.DrawString("R" & Chr(x + 65), Font2, BlackBrush, n1 - 7, 2)
        Next x

        For x = 1 To Tramos 'Dibujar elementos dentro de los tramos
            ' From span start s: a cell at s for R(x), a 110-pixel gap, then a cell at s+180 for
            ' R(x+10).
            n1 = t1 + ((x - 1) * 250) + 70

            g.DrawLine(BlackPen, n1, Me.Height - 26 - t2, n1, Me.Height)

            Rect2 = New RectangleF(n1 - 70, Me.Height - 26 - t2, 70, 25)
            g.DrawString(R(x) & " t", Font2, BlackBrush, Rect2, Format)

            n1 += 110
            g.DrawLine(BlackPen, n1, Me.Height - 26 - t2, n1, Me.Height)

            Rect3 = New RectangleF(n1, Me.Height - 26 - t2, 70, 25)
            g.DrawString(R(x + 10) & " t", Font2, BlackBrush, Rect3, Format)
        Next x

        'Mostrar reacciones intermedias
        For x = 1 To Tramos - 1
            n1 = t1 + ((x - 1) * 250) + 70 + 110
            g.DrawLine(BlackPen, n1, Me.Height - 26, n1 + 140, Me.Height - 26)
            Rect1 = New RectangleF(n1, Me.Height - 26, 140, 25)
            ' + binds before &, so the right value of span x and the left value of span x+1 are
            ' summed into a 140-pixel cell centred on their shared support.
            g.DrawString(R(x + 10) + R(x + 1) & " t", Font2, BlackBrush, Rect1, Format)
        Next x

        If VDerecho = True And Tramos > 1 Then
            ' The -7 centres the last label on the support; the +7 and +77 offsets cancel it for
            ' the outer cell.
            n1 = t1 + (Tramos * 250) - 7
            g.DrawLine(BlackPen, n1 + 77, Me.Height - 26 - t2, n1 + 77, Me.Height)
            Rect1 = New RectangleF(n1 + 7, Me.Height - 26 - t2, 70, 25)
            g.DrawString(R(21) & " t", Font2, BlackBrush, Rect1, Format)

            g.DrawLine(BlackPen, n1 + 77 - 140, Me.Height - 26, n1 + 77, Me.Height - 26)

            Rect1 = New RectangleF(n1 + 7 - 70, Me.Height - 26, 140, 25)
            g.DrawString(R(Tramos + 10) + R(21) & " t", Font2, BlackBrush, Rect1, Format)

        Else
            n1 = t1 + (Tramos * 250) - 14
        End If

        g.DrawString("R" & Chr(Tramos + 65), Font2, BlackBrush, n1, 2)

        If Tramos > 1 Then
            g.DrawLine(BlackPen, 0, Me.Height - 26 - 41 - 25, Me.Width, Me.Height - 26 - 41 - 25)
        End If

        g.DrawLine(BlackPen, 0, Me.Height - 26 - t2, Me.Width, Me.Height - 26 - t2)

    End Sub

End Class
