''' <summary>
''' Renders a scaled diagram of consecutive spans onto a new bitmap and shows it in
''' FormResultados.PictureBox1. The spans carry point loads (t) and distributed loads (t/m), and the
''' picture also has length dimensions and lettered supports. Escale runs first: it fills the shared
''' x positions in P, the baseline y t1 and the image size. DrawMe then creates the module-level
''' Graphics g, which DrawQ and Addpointlines draw through, so those two work only while DrawMe
''' holds g. The right-hand margin of the image holds a text legend listing every load value.
''' </summary>
Module GraphicA
    ''' <summary>
    ''' Shared drawing surface, valid only between Graphics.FromImage and Dispose inside DrawMe.
    ''' </summary>
    Private g As Graphics
    ''' <summary>
    ''' Pixel x of each span boundary: P(0) is the left end, P(1) to P(Tramos+1) are the supports,
    ''' and P(12) is the right end.
    ''' </summary>
    Dim P(12) As Integer

    Public EscL, EscF As Decimal
    ''' <summary>
    ''' t1 is the y of the loaded line, t2 the top of the support images, and t3 the top of the
    ''' letter circles; Escale sets them.
    ''' </summary>
    Dim t1, t2, t3, t4 As Integer
    Dim ImgWidth, ImgHeight As Integer


    Public Sub DrawMe()
        Dim ImgApoyo As Bitmap
        Dim i As Integer
        Dim P1, P2 As Integer
        Dim nP, nQ As Integer
        Dim txtP, txtQ As String
        Dim j, k As Integer

        ' Must run before any drawing, because it resets P and sizes the bitmap.
        Escale()

        Dim bm As New Bitmap(ImgWidth, ImgHeight)

        g = Graphics.FromImage(bm)

        g.DrawLine(BlackPen, P(0), t1, P(12), t1)
        g.DrawLine(BluePen, P(0), t1 + 27, P(12), t1 + 27)

        If VIzquierdo = True Then
            g.DrawLine(BluePen, P(0) - 4, t1 + 27 + 4, P(0) + 4, t1 + 27 - 4)
            g.DrawLine(BluePen, P(0), t1 + 27 - 21, P(0), t1 + 27 + 6)
            Addpointlines(0, 1)
        End If

        For i = 1 To Tramos + 1
            g.DrawLine(BluePen, P(i) - 4, t1 + 27 + 4, P(i) + 4, t1 + 27 - 4)
            g.DrawLine(BluePen, P(i), t1 + 27 - 21, P(i), t1 + 27 + 6)
            If i <= Tramos Then Addpointlines(i, i + 1)
        Next

        If VDerecho = True Then
            g.DrawLine(BluePen, P(12) - 4, t1 + 27 + 4, P(12) + 4, t1 + 27 - 4)
            g.DrawLine(BluePen, P(12), t1 + 27 - 21, P(12), t1 + 27 + 6)
            Addpointlines(Tramos + 1, 12)
        End If

        For j = 0 To 11
            P1 = P(j)
            ' Loads of entry 11 are measured from the last support, P(Tramos+1), rather than from
            ' P(11).
            If j = 11 Then P1 = P(Tramos + 1)
            If Tr(j).i2.v > 0 Then
                nQ += 1
                ' The height of each load block is v*EscF pixels, and its base sits one pixel
                ' above the line.
                DrawQ(P1, t1 - 1 - CInt(Tr(j).i2.v * EscF), t1 - 1, P1 + CInt(Lo(j) * EscL), nQ)
                txtQ = txtQ & "Q" & nQ & ":  " & Tr(j).i2.v & " t/m" & vbNewLine

            End If

            If Tr(j).i3.v > 0 Then
                nQ += 1
                DrawQ(P1, t1 - 1 - CInt(Tr(j).i3.v * EscF), t1 - 1, P1 + CInt(Tr(j).i3.a * EscL), nQ)
                txtQ = txtQ & "Q" & nQ & ":  " & Tr(j).i3.v & " t/m" & vbNewLine
            End If

            If Tr(j).i4.GetUpperBound(0) > 0 Then
                ' Index 0 of i4 is skipped, so the partial loads occupy indices 1 and up, each
                ' running from a to b.
                For k = 1 To Tr(j).i4.GetUpperBound(0)
                    nQ += 1
                    DrawQ(P1 + CInt(Tr(j).i4(k).a * EscL), t1 - 1 - CInt(Tr(j).i4(k).v * EscF), t1 - 1, P1 + CInt(Tr(j).i4(k).b * EscL), nQ)
                    txtQ = txtQ & "Q" & nQ & ":  " & Tr(j).i4(k).v & " t/m" & vbNewLine
                Next
            End If

            If Tr(j).i5.v > 0 Then
                nQ += 1
                DrawQ(P1 + CInt(Tr(j).i5.a * EscL), t1 - 1 - CInt(Tr(j).i5.v * EscF), t1 - 1, P1 + CInt(Lo(j) * EscL), nQ)
                txtQ = txtQ & "Q" & nQ & ":  " & Tr(j).i5.v & " t/m" & vbNewLine
            End If

            For k = 1 To Tr(j).i1.GetUpperBound(0)
                nP += 1
                P2 = P1 + CInt(Tr(j).i1(k).a * EscL)
                txtP = txtP & "P" & nP & ":  " & Tr(j).i1(k).v & " t" & vbNewLine
                g.DrawLine(RedPen, P2, t1 - 1 - CInt(Tr(j).i1(k).v * EscF), P2, t1 - 1)
                Dim pto0 As New Point(P2, t1 - 1)
                ' The arrowhead is 4 px wide and 12 px tall, with its tip touching the line.
                Dim pto1 As New Point(P2 - 2, t1 - 13)
                Dim pto2 As New Point(P2 + 2, t1 - 13)
                Dim points() As Point = {pto0, pto1, pto2}
                g.DrawPolygon(RedPen, points)
                g.FillPolygon(RedBrush, points)
                g.DrawString("P" & nP, Font2, RedBrush, P2 + 2, t1 - 10 - CInt((Tr(j).i1(k).v * EscF) / 2))
            Next


        Next
        g.DrawString(txtP, Font3, RedBrush, P(12) + 20, 10)
        ' Each legend line is taken as 15 px, so the Q list starts just below nP lines of P
        ' entries.
        g.DrawString(txtQ, Font3, GreenBrush2, P(12) + 20, 10 + (nP * 15))

        ImgApoyo = CType(resources.GetObject("ImgApoyo"), Bitmap)
        ImgApoyo.MakeTransparent(WhiteColor)

        For j = 1 To Tramos + 1
            g.DrawImage(ImgApoyo, P(j) - 6, t2)

            g.DrawEllipse(BlackPen, P(j) + 1, t3, 14, 14)
            ' Nudges the letter inside the 14 px circle; for example j=1 gives Chr(65) "A" and
            ' uses offset 3.
            Select Case j
                Case 1, 3 : k = 3
                Case 9 : k = 6
                Case Else : k = 4
            End Select
            g.DrawString(Chr(j + 64), Font2, BlackBrush, P(j) + k, t3)
        Next
        ' bm is left undisposed, since the picture box keeps displaying it.
        g.Dispose() : ImgApoyo.Dispose()
        FormResultados.PictureBox1.Image = bm

    End Sub

    ''' <summary>
    ''' Draws a filled green rectangle with corners (P1,P2) and (P4,P3), then labels it "Qn" 5 px
    ''' inside its top-left corner.
    ''' </summary>
    Private Sub DrawQ(ByVal P1 As Integer, ByVal P2 As Integer, ByVal P3 As Integer, ByVal P4 As Integer, ByVal nQ As Integer)
        Dim ptos(3) As Point
        ptos(0) = New Point(P1, P2)
        ptos(1) = New Point(P1, P3)
        ptos(2) = New Point(P4, P3)
        ptos(3) = New Point(P4, P2)

        g.FillPolygon(GreenBrush, ptos)
        g.DrawPolygon(GreenPen, ptos)

        g.DrawString("Q" & nQ, Font2, GreenBrush2, P1 + 5, P2 + 5)
    End Sub

    ''' <summary>
    ''' Dimensions the segment from P(i) to P(f) using Sp(f-1), a list of interior offsets from P(i)
    ''' stored from index 1. With Lo=6 and Sp={_,2,4.5}, the labels are 2, 2.5, 1.5, and the total 6
    ''' goes at t1+42.
    ''' </summary>
    Private Sub Addpointlines(ByVal i As Integer, ByVal f As Integer)
        Dim RecF As RectangleF
        Dim k As Integer
        Dim punto As Decimal
        Dim um As Integer

        um = Sp(f - 1).GetUpperBound(0)

        If um > 0 Then
            g.DrawLine(BluePen, P(i), t1 + 27 + 27, P(f), t1 + 27 + 27)
            g.DrawLine(BluePen, P(i) - 4, t1 + 27 + 31, P(i) + 4, t1 + 27 + 23)
            g.DrawLine(BluePen, P(f) - 4, t1 + 27 + 31, P(f) + 4, t1 + 27 + 23)

            RecF = New RectangleF(P(i), t1 + 27 - 12, CInt(Sp(f - 1)(1) * EscL), 10)
            g.DrawString(Sp(f - 1)(1) & " m", Font2, BlueBrush, RecF, Format)

            For k = 1 To um
                punto = P(i) + Sp(f - 1)(k) * EscL

                g.DrawLine(BluePen, punto, t1 + 27 - 21, punto, t1 + 27 + 6)
                g.DrawLine(BluePen, punto - 4, t1 + 27 + 4, punto + 4, t1 + 27 - 4)
                g.DrawLine(BluePen, P(i), t1 + 27 + 6, P(i), t1 + 27 + 33)
                g.DrawLine(BluePen, P(f), t1 + 27 + 6, P(f), t1 + 27 + 33)

                If k <> 1 Then
                    RecF = New RectangleF(P(i) + CInt(Sp(f - 1)(k - 1) * EscL), t1 - 12 + 27, CInt((Sp(f - 1)(k) - Sp(f - 1)(k - 1)) * EscL), 10)
                    g.DrawString(Sp(f - 1)(k) - Sp(f - 1)(k - 1) & " m", Font2, BlueBrush, RecF, Format)
                End If
            Next
            RecF = New RectangleF(P(i) + CInt(Sp(f - 1)(um) * EscL), t1 - 12 + 27, P(f) - P(i) - CInt(Sp(f - 1)(um) * EscL), 10)
            g.DrawString(Lo(f - 1) - Sp(f - 1)(um) & " m", Font2, BlueBrush, RecF, Format)
            ' With interior points, the total is moved below the sub-length labels, above the
            ' second dimension line at t1+54.
            k = 15 + 27
        Else
            k = 15
        End If
        RecF = New RectangleF(P(i), t1 + k, P(f) - P(i), 10)
        g.DrawString(Lo(f - 1) & " m", Font2, BlueBrush, RecF, Format)
    End Sub

    Public Sub Escale()
        Dim i, j As Integer
        Dim mt As Decimal
        ' Positions are recomputed from scratch, with a 10 px left margin.
        P(0) = 10

        For i = 1 To 12
            P(i) = 0
        Next


        For j = 0 To 11
            For i = 1 To Tr(j).i1.GetUpperBound(0)
                If mt < Tr(j).i1(i).v Then mt = Tr(j).i1(i).v
            Next
            If mt < Tr(j).i2.v Then mt = Tr(j).i2.v
            If mt < Tr(j).i3.v Then mt = Tr(j).i3.v
            If mt < Tr(j).i5.v Then mt = Tr(j).i5.v

            For i = 1 To Tr(j).i4.GetUpperBound(0)
                If mt < Tr(j).i4(i).v Then mt = Tr(j).i4(i).v
            Next

        Next

        ' mt is the largest load value of any kind, scaled to pixels.
        mt *= EscF

        t1 = 5 + CInt(mt)
        ' For example, a peak of 3 with EscF=20 gives t1=65, while a peak of 1 gives 25 and is
        ' raised to the 50 px minimum.
        If t1 < 50 Then t1 = 50

        t2 = t1 - 2
        t3 = t1 - 18

        If VIzquierdo = True Then
            ' When VIzquierdo is false, the left part has zero width and P(1) equals P(0).
            P(1) = P(0) + Lo(0) * EscL
        Else
            P(1) = P(0)
        End If


        For i = 1 To Tramos
            P(i + 1) = P(i) + Lo(i) * EscL
        Next

        If VDerecho = True Then
            P(12) = P(Tramos + 1) + Lo(11) * EscL
        Else
            P(12) = P(Tramos + 1)
        End If

        ' The extra 107 px leaves room for the legend, and the extra 65 px below t1 leaves room
        ' for the dimension lines.
        ImgWidth = P(12) + 107
        ImgHeight = t1 + 65
    End Sub

End Module
