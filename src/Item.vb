''' <summary>
''' Draws one row showing Name, an image from ImageList3, vValue in t/m and, for some CargaIndex
''' values, the a, b and c values. SelectMe and DeselectMe set the back colour, both brushes and the
''' image together. OnCreateControl calls DeselectMe so these are set before the first paint.
''' </summary>
Public Class Item

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public CargaIndex As Byte
    Public aValue As Decimal
    Public bValue As Decimal
    Public cValue As Decimal
    Public vValue As Decimal

    Dim Img1 As Image
    Dim Brush1 As Brush, Brush2 As Brush
    Dim g As Graphics
    Dim Rect1 As New RectangleF(0, 0, 42, 49)
    Dim Point1, Point2 As Integer

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        g = pe.Graphics
        g.DrawLine(ControlPen, 0, 49, 305, 49)
        g.DrawLine(ControlPen, 43, 0, 43, 49)
        g.DrawLine(ControlPen, 97, 0, 97, 49)
        g.DrawLine(ControlPen, 174, 0, 174, 49)
        g.DrawString(Name, Font4, Brush1, Rect1, Format)
        g.DrawString(vValue & " t/m", Font4, Brush1, 181.0!, 19.0!)
        g.DrawImage(Img1, 51, 7)
        ' Cases 1 and 3 to 5 show a and b. Case 4 also shows c at y = 33, which is why
        ' OnCreateControl moves the a and b lines up to y = 3 and 18 instead of 8 and 28.
        Select Case CargaIndex
            Case 1, 3 To 5
                g.DrawString("a =", Font4, Brush2, 106.0!, Point1)
                g.DrawString(aValue & " m", Font4, Brush1, 125.0!, Point1)
                g.DrawString("b =", Font4, Brush2, 106.0!, Point2)
                g.DrawString(bValue & " m", Font4, Brush1, 125.0!, Point2)
        End Select
        If CargaIndex = 4 Then
            g.DrawString("c =", Font4, Brush2, 106.0!, 33.0!)
            g.DrawString(cValue & " m", Font4, Brush1, 125.0!, 33.0!)
        End If
    End Sub

    Sub SelectMe()
        BackColor = HighlightColor
        Brush1 = WhiteBrush
        Brush2 = WhiteBrush
        ' Selected images sit six places after the plain ones, so CargaIndex 2 uses image 8 here
        ' and image 2 in DeselectMe.
        Img1 = Form1.DefInstance.ImageList3.Images(CargaIndex + 6)
    End Sub

    Sub DeselectMe()
        BackColor = WindowColor
        Brush1 = BlackBrush
        Brush2 = BlueBrush
        Img1 = Form1.DefInstance.ImageList3.Images(CargaIndex)
    End Sub

    Private Sub Item_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        LeaveTextBoxHS()
        If SelItem IsNot Me Then
            ' If the parent is already SelTramo, only the item changes. Otherwise the parent is
            ' selected and passed this item's index among its controls.
            If SelTramo Is Parent Then
                SelectItem(Me)
            Else
                SelectTramo(Parent.TabIndex, Parent.Controls.IndexOf(Me))
            End If
        End If
    End Sub

    Private Sub Item_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        HideTextBoxSelection()
    End Sub

    Protected Overrides Sub OnCreateControl()
        If CargaIndex = 4 Then
            Point1 = 3
            Point2 = 18
        Else
            Point1 = 8
            Point2 = 28
        End If
        DeselectMe()
    End Sub
End Class
