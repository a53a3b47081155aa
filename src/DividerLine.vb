Public Class DividerLine

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim g As Graphics

    ''' <summary>
    ''' Draws one line along the top edge, stopping 2 px short of the right edge.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        g = pe.Graphics
        g.DrawLine(ControlDarkPen, 0, 0, Me.Width - 2, 0)
    End Sub

End Class
