''' <summary>
''' Paints a header strip with a bottom rule, a divider at x = 58, and its Text in the 57-pixel
''' column to the left of the divider. SelectMe and DeselectMe swap the back colour and the text
''' brush together.
''' </summary>
Public Class Group

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim g As Graphics
    Dim x As Integer
    Dim Brush1 As Brush = BlackBrush

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        g = pe.Graphics
        x = Me.Height - 1
        g.DrawLine(ControlPen, 0, x, 305, x)
        g.DrawLine(ControlPen, 58, 0, 58, x)
        g.DrawString(Text, Font2, Brush1, New RectangleF(0, 0, 57, x), Format)
    End Sub

    Sub SelectMe()
        BackColor = HighlightColor
        Brush1 = WhiteBrush
    End Sub

    Sub DeselectMe()
        BackColor = WindowColor
        Brush1 = BlackBrush
    End Sub

    Private Sub Group_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        LeaveTextBoxHS()
        ' A click selects this control through SelectTramo with 0 as the second argument, unless
        ' it is already SelTramo.
        If SelTramo IsNot Me Then SelectTramo(TabIndex, 0)
    End Sub
End Class
