''' <summary>
''' Builds a moment-distribution table, in the manner of the Hardy Cross method, for a beam with
''' Tramos spans. The Load handler computes stiffness values (t1), distribution factors (t2) and
''' repeated balancing and carry-over steps, adding a TableAB, TableAC or TableAD child control for
''' each step. OnPaint then draws the header grid, support letters, factors and Mn values from the
''' same shared arrays. VIzquierdo and VDerecho choose the 1/L or 0.75/L stiffness and add end
''' columns and rows. Load must run before painting shows real values, since the arrays start at
''' zero.
''' </summary>
Public Class TableA
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' n is the column count set in Load and read by OnPaint for the width; n1 and n2 are reused as
    ''' pixel offsets.
    ''' </summary>
    Dim n, n1, n2 As Integer
    ''' <summary>
    ''' Set at the start of every OnPaint and used by DrawString, so it is only valid while a paint
    ''' is running.
    ''' </summary>
    Dim g As Graphics
    ''' <summary>
    ''' t1 holds stiffness per span, t2 the left-side distribution factor per joint, and MI the
    ''' carry-over moments waiting to be balanced in the next step.
    ''' </summary>
    Dim t1(9), t2(8), MI(10) As Decimal
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)

        g = pe.Graphics
        g.DrawString("K", Font1, BlackBrush, 13, 24)
        g.DrawString("%", Font1, BlackBrush, 11, 45)
        g.DrawString("Mep", Font1, BlackBrush, 5, 67)
        ' Horizontal rules split the header into rows 20–41, 41–62 and 62–83, matching the label y
        ' positions above.
        g.DrawLine(BlackPen, 0, 20, Me.Width - 5, 20)
        g.DrawLine(BlackPen, 0, 41, Me.Width - 5, 41)
        g.DrawLine(BlackPen, 0, 62, Me.Width - 5, 62)
        g.DrawLine(BlackPen, 0, 83, Me.Width - 5, 83)
        g.DrawLine(BlackPen, 0, 20, 0, Me.Height)
        g.DrawLine(BlackPen, 38, 15, 38, Me.Height)
        g.DrawLine(BlackPen, 118, 15, 118, Me.Height)
        Dim col, line As Integer
        If n > 2 Then
            ' Each column is 120 px wide, minus 80 for the narrower first span. For example, n = 4
            ' gives 38 + 480 − 80 + 5 = 443.
            Me.Width = 38 + n * 120 - 80 + 5
            For x = 1 To n
                line = 118 + 120 * x
                g.DrawLine(BlackPen, line, 15, line, Me.Height)
            Next
        Else
            Me.Width = 203
        End If
        g.DrawLine(BlackPen, Me.Width - 5, 15, Me.Width - 5, Me.Height)


        ' A flagged left end shifts the support letters one 120 px column to the right.
        If VIzquierdo = True Then
            col = 113
        Else
            col = 33
        End If
        g.DrawString("A", Font1, BlackBrush, col, 0)
        If VIzquierdo = True Then
            col = 233
        Else
            col = 113
        End If
        g.DrawString("B", Font1, BlackBrush, col, 0)
        If Tramos > 2 Then
            For x = 1 To Tramos - 2
                ' Chr(x + 66) gives letters from "C" onward, so x = 1 labels the third support.
                g.DrawString(Chr(x + 66), Font1, BlackBrush, col + 120 * x, 0)
            Next
        End If

        If VDerecho = True Then
            col = Me.Width - 90
        Else
            col = Me.Width - 10
        End If
        ' With Tramos = 3 this is Chr(68), "D", the last of Tramos + 1 supports.
        g.DrawString(Chr(Tramos - 1 + 66), Font1, BlackBrush, col, 0)

        If VIzquierdo = True Then
            Me.DrawString(118, 20, 120, 21, t1(0), Format)
            Me.DrawString(118, 41, 117, 21, t2(0), FormatD)
            ' The right-hand factor of a joint is the complement, e.g. t2 = 0.485 shows 0.515.
            Me.DrawString(241, 41, 120, 21, 1 - t2(0), FormatI)
            col = 120
        Else
            Me.DrawString(38, 20, 80, 21, t1(0), Format)
            Me.DrawString(38, 41, 77, 21, t2(0), FormatD)
            Me.DrawString(121, 41, 120, 21, 1 - t2(0), FormatI)
            col = 0
        End If

        ' Each interior joint shows its span's stiffness and the two factors on either side of its
        ' column line.
        For x = 2 To Tramos - 1
            Me.DrawString(col + 120 * (x - 1), 20, 120, 21, t1(x - 1), Format)
            Me.DrawString(col + 120 * (x - 1), 41, 117, 21, t2(x - 1), FormatD)
            Me.DrawString(col + 3 + 120 * x, 41, 120, 21, 1 - t2(x - 1), FormatI)
        Next

        If VDerecho = True Then
            n1 = 120
        Else
            n1 = 80
        End If

        Me.DrawString(col + 120 * (Tramos - 1), 20, n1, 21, t1(Tramos - 1), Format)

        ' Fixed-end values Mn(0) and Mn(1) belong to the left end column and are only drawn when
        ' it exists.
        If VIzquierdo = True Then
            Me.DrawString(38, 62, 77, 21, Mn(0) & " tm", FormatD)
            Me.DrawString(col + 3, 62, 120, 21, Mn(1) & " tm", FormatI)
        End If

        ' Mn is read in pairs, with Mn(2x) at the left of joint x and Mn(2x + 1) at its right.
        For x = 1 To Tramos - 1
            Me.DrawString(col + 120 * (x - 1), 62, 117, 21, Mn(x * 2) & " tm", FormatD)
            Me.DrawString(col + 3 + 120 * x, 62, 120, 21, Mn(x * 2 + 1) & " tm", FormatI)
        Next
        If VDerecho = True Then
            Me.DrawString(col + 120 * (Tramos - 1), 62, 117, 21, Mn(Tramos * 2) & " tm", FormatD)
            Me.DrawString(col + 3 + 120 * Tramos, 62, 120, 21, Mn(21) & " tm", FormatI)
        End If

    End Sub
    ''' <summary>
    ''' Lays the text out in a rectangle with the given StringFormat, so FormatD right-aligns
    ''' against a line and FormatI left-aligns after it.
    ''' </summary>
    Sub DrawString(ByVal n1, ByVal n2, ByVal n3, ByVal n4, ByVal t, ByVal a)
        Dim Rec As New RectangleF(n1, n2, n3, n4)
        g.DrawString(t, Font2, BlackBrush, Rec, a)
    End Sub

    Private Sub TableA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' FormatD and FormatI must be set before the first paint uses them.
        FormatD.Alignment = StringAlignment.Far
        FormatD.LineAlignment = StringAlignment.Center
        FormatI.Alignment = StringAlignment.Near
        FormatI.LineAlignment = StringAlignment.Center

        ' One column per span plus one for each flagged end.
        n = Tramos
        If VIzquierdo = True Then n = n + 1
        If VDerecho = True Then n = n + 1

        ' An unflagged end span uses 0.75 / L. For example, Lo(1) = 4 gives 0.1875, stored as
        ' 0.188.
        If VIzquierdo = True Then
            t1(0) = FormatNumber(1 / Lo(1), 3)
        Else
            t1(0) = FormatNumber(0.75 / Lo(1), 3)
        End If
        For x = 2 To Tramos - 1
            t1(x - 1) = FormatNumber(1 / Lo(x), 3)
        Next
        If VDerecho = True Then
            t1(Tramos - 1) = FormatNumber(1 / Lo(Tramos), 3)
        Else
            t1(Tramos - 1) = FormatNumber(0.75 / Lo(Tramos), 3)
        End If

        ' The factor is the left stiffness over the joint's total, e.g. 0.188 / (0.188 + 0.2) =
        ' 0.485.
        t2(0) = FormatNumber(t1(0) / (t1(0) + t1(1)), 3)

        For x = 2 To Tramos - 1
            t2(x - 1) = FormatNumber(t1(x - 1) / (t1(x - 1) + t1(x)), 3)
        Next
        ' Rows start at y = 83, below the header; a flagged left end pushes the step cells one
        ' column right.
        n1 = 83
        n2 = 58

        If VIzquierdo = True Then
            n2 = n2 + 120

        End If

        ' Odd joints are balanced first. MI is still zero here, so only the fixed-end moments are
        ' unbalanced.
        For x = 1 To Tramos - 1 Step 2
                Dim TB As New TableAB
                TB.Left = n2 + (x - 1) * 120
                TB.Top = n1
                ' The balancing moment is the negative of the unbalanced sum, split by t2 into a
                ' left share v(1) and the remainder v(2).
                TB.v(0) = -(Mn(x * 2) + Mn(x * 2 + 1))
                TB.v(1) = FormatNumber(t2(x - 1) * TB.v(0), 3)
                TB.v(2) = TB.v(0) - TB.v(1)
                ' v(3) accumulates the left-side moment, and MnF keeps it for later passes.
                TB.v(3) = Mn(x * 2) + MI(x - 1) + TB.v(1)
                TB.v(4) = -TB.v(3)
                MnF(x - 1) = TB.v(3)
                ' Half of each share is stored in MI as the carry-over for the neighbouring
                ' joints.
                MI(x - 1) = FormatNumber(TB.v(1) / 2, 3)
                MI(x) = FormatNumber(TB.v(2) / 2, 3)
                Me.Controls.Add(TB)
        Next

        ' Two spans with unflagged ends have one joint, so one balancing step finishes the table.
        If Tramos = 2 And VDerecho = False And VIzquierdo = False Then
            Me.Height = n1 + 64
            Exit Sub
        End If
        n1 = n1 + 21

        If VIzquierdo = True Then
            Dim A As New TableAD
            A.Left = 58
            A.Top = n1
            ' The left end releases its whole unbalanced moment, including the carry-over already
            ' in MI(0), and half of that is carried back.
            A.v(0) = -(Mn(0) + Mn(1) + MI(0))
            A.v(1) = Mn(0)
            A.v(2) = -Mn(0)
            A.v(4) = MI(0)
            MI(0) = FormatNumber(A.v(0) / 2, 3)
            Me.Controls.Add(A)
        Else
            ' An unflagged end absorbs its carry-over, so MI(0) is cleared.
            MI(0) = 0

        End If
        ' Even joints are balanced next, adding the carry-overs from the odd pass to their
        ' fixed-end moments.
        For x = 2 To Tramos - 1 Step 2
                Dim TC As New TableAC
                TC.Top = n1
                TC.Left = n2 + (x - 1) * 120
                TC.v(5) = MI(x - 1)
                TC.v(6) = MI(x)
                TC.v(0) = -(MI(x - 1) + MI(x) + Mn(x * 2) + Mn(x * 2 + 1))
                TC.v(1) = FormatNumber(t2(x - 1) * TC.v(0), 3)
                TC.v(2) = TC.v(0) - TC.v(1)
                TC.v(3) = Mn(x * 2) + MI(x - 1) + TC.v(1)
                TC.v(4) = -TC.v(3)
                MnF(x - 1) = TC.v(3)
                MI(x - 1) = FormatNumber(TC.v(1) / 2, 3)
                MI(x) = FormatNumber(TC.v(2) / 2, 3)
                Me.Controls.Add(TC)

        Next

        If VDerecho = True Then
            Dim A As New TableAD
            A.Left = n2 + (Tramos - 1) * 120
            ' For odd Tramos the right end cell sits one 65 px row lower than for even Tramos.
            Select Case Tramos
                Case 1, 3, 5, 7, 9
                    A.Top = n1 + 65
                Case Else
                    A.Top = n1
            End Select

            A.v(0) = -(Mn(Tramos * 2) + Mn(21) + MI(Tramos - 1))
            A.v(1) = -Mn(21)
            A.v(2) = Mn(21)
            A.v(3) = MI(Tramos - 1)
            MI(Tramos - 1) = FormatNumber(A.v(0) / 2, 3)
            Me.Controls.Add(A)
        Else
            ' As at the left end, an unflagged right end drops its carry-over.
            MI(Tramos - 1) = 0
        End If
        Me.Height = 208
        Dim Loop1 As Boolean = True
        Dim lmac As Decimal
        ' Each pass adds 65, so the first repeated row lands at y = 167.
        n1 = 102
        ' The loop ends after a round in which neither the end cells nor the even-support pass set
        ' Loop1.
        Do While Loop1
            n1 = n1 + 65

            For x = 1 To Tramos - 1 Step 2
                lmac = MI(x - 1) + MI(x)
                ' A joint is rebalanced only when its incoming carry-overs sum to more than 0.003
                ' in magnitude; otherwise they are discarded.
                If (lmac < -0.003 Or lmac > 0.003) Then
                    Dim TC As New TableAC
                    TC.Left = n2 + (x - 1) * 120
                    TC.Top = n1
                    TC.v(5) = MI(x - 1)
                    TC.v(6) = MI(x)
                    TC.v(0) = -(MI(x - 1) + MI(x))
                    TC.v(1) = FormatNumber(t2(x - 1) * TC.v(0), 3)
                    TC.v(2) = TC.v(0) - TC.v(1)
                    ' Later steps balance only the carry-overs, building on the running total kept
                    ' in MnF.
                    TC.v(3) = MnF(x - 1) + MI(x - 1) + TC.v(1)
                    TC.v(4) = -TC.v(3)
                    MnF(x - 1) = TC.v(3)
                    MI(x - 1) = FormatNumber(TC.v(1) / 2, 3)
                    MI(x) = FormatNumber(TC.v(2) / 2, 3)
                    Me.Controls.Add(TC)
                Else
                    MI(x - 1) = 0
                    MI(x) = 0

                End If
            Next

            Loop1 = False
            If VIzquierdo = True Then
                ' End cells use a wider tolerance of 0.006 for the value already halved into MI.
                If MI(0) > 0.006 Or MI(0) < -0.006 Then
                    Loop1 = True
                    Dim A As New TableAD
                    A.Left = 58
                    A.Top = n1 + 63
                    A.v(0) = -MI(0)
                    A.v(1) = Mn(0)
                    A.v(2) = -Mn(0)
                    A.v(4) = MI(0)
                    MI(0) = FormatNumber(A.v(0) / 2, 3)
                    Me.Controls.Add(A)
                Else
                    MI(0) = 0
                End If
            Else
                MI(0) = 0
            End If

            n1 = n1 + 65
            ' This pass also decides whether the loop repeats, because any rebalanced even joint
            ' sets Loop1.
            For x = 2 To Tramos - 1 Step 2
                lmac = MI(x - 1) + MI(x)
                If (lmac < -0.003 Or lmac > 0.003) Then
                    Loop1 = True

                    Dim TC As New TableAC
                    TC.Left = n2 + (x - 1) * 120
                    TC.Top = n1
                    TC.v(5) = MI(x - 1)
                    TC.v(6) = MI(x)
                    TC.v(0) = -(MI(x - 1) + MI(x))
                    TC.v(1) = FormatNumber(t2(x - 1) * TC.v(0), 3)
                    TC.v(2) = TC.v(0) - TC.v(1)
                    TC.v(3) = MnF(x - 1) + MI(x - 1) + TC.v(1)
                    TC.v(4) = -TC.v(3)
                    MnF(x - 1) = TC.v(3)
                    MI(x - 1) = FormatNumber(TC.v(1) / 2, 3)
                    MI(x) = FormatNumber(TC.v(2) / 2, 3)
                    Me.Controls.Add(TC)
                Else
                    MI(x - 1) = 0
                    MI(x) = 0

                End If
            Next

            If VDerecho = True Then
                If MI(Tramos - 1) > 0.006 Or MI(Tramos - 1) < -0.006 Then

                    Dim A As New TableAD
                    Loop1 = True
                    A.Left = n2 + (Tramos - 1) * 120
                    Select Case Tramos
                        Case 1, 3, 5, 7, 9
                            A.Top = n1 + 65
                        Case Else
                            A.Top = n1
                    End Select
                    A.v(0) = -MI(Tramos - 1)
                    A.v(1) = -Mn(21)
                    A.v(2) = Mn(21)
                    A.v(3) = MI(Tramos - 1)
                    MI(Tramos - 1) = FormatNumber(A.v(0) / 2, 3)
                    Me.Controls.Add(A)
                Else
                    MI(Tramos - 1) = 0
                End If
            Else
                MI(Tramos - 1) = 0
            End If

            ' The height grows by one row pair when another round follows, or by a single row on
            ' the last round.
            If Loop1 = False Then
                Me.Height = Me.Height + 65
            Else
                Me.Height = Me.Height + 65 + 65

            End If
        Loop

    End Sub

End Class
