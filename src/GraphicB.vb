''' <summary>
''' Renders the moment-calculation table for a continuous beam into one bitmap shown in
''' FormResultados.PictureBox2, and stores each span's end moments in Mn as it goes. DrawMe first
''' sizes the whole image from SetTramoHeight and SetTramoWidth. It then calls DrawTramo for the
''' optional left cantilever (0), spans 1 to Tramos and the optional right cantilever (11), stacking
''' each below the last with an 8 px gap. DrawTramo computes each load's contribution into the
''' shared M1/M2 fields and hands every row to DrawCarga1 or DrawCarga2, which draw onto g2, add
''' M1/M2 into MA/MB and zero them. Because all this state lives in module fields, DrawTramo and the
''' row methods only work while DrawMe's surface g exists and its counters have been reset.
''' </summary>
Module GraphicB
    ''' <summary>
    ''' g is the surface of the whole image opened by DrawMe; g2 is the surface of the span
    ''' DrawTramo is building, and DrawCarga1/DrawCarga2 paste their rows onto it.
    ''' </summary>
    Dim g, g2 As Graphics
    ''' <summary>
    ''' TramoTop is the y where the next span goes and CargaTop the y inside the span for the next
    ''' row; CargaPNum and CargaQNum are reset only in DrawMe, so P and Q numbering runs on across
    ''' spans.
    ''' </summary>
    Dim GraphicWidth, GraphicHeight, TramoTop, TramoHeight, TramoWidth, CargaTop, CargaQNum, CargaPNum As Integer
    ''' <summary>
    ''' M1 and M2 hold one load's left-end and right-end moment until a row method consumes them; MA
    ''' and MB are the running totals of the current span.
    ''' </summary>
    Dim M1, M2, MA, MB As Decimal
    ''' <summary>
    ''' Rect1 is the one-row label cell and Rect2 the label cell spanning both rows of DrawCarga2,
    ''' each 38 px wide left of the border at x=38.
    ''' </summary>
    Dim Rect1 As New RectangleF(0, 0, 38, 41), Rect2 As New RectangleF(0, 0, 38, 82)
    ''' <summary>
    ''' Rect3 and Rect4 are the same left-moment cell between x=38 and the gray line at x=88, used
    ''' by the one-row and two-row methods.
    ''' </summary>
    Dim Rect3 As New RectangleF(38, 0, 50, 41), Rect4 As New RectangleF(38, 0, 50, 41)

    ''' <summary>
    ''' Sizes in a first pass and draws in a second because the bitmap must exist before any span is
    ''' pasted; both passes must visit spans in the same order, since DrawTramo places each one at
    ''' TramoTop.
    ''' </summary>
    Sub DrawMe()
        Dim i As Integer
        Dim b As Bitmap

        ' Cleared on every call so placement and P/Q numbering restart at the top.
        GraphicWidth = 0 : GraphicHeight = 0 : TramoTop = 0 : CargaPNum = 0 : CargaQNum = 0
        If VIzquierdo = True Then
            SetTramoHeight(0)
            ' Each span adds its height plus the 8 px gap DrawTramo also advances by; heights 133
            ' and 215 give 133+8+215+8 = 364 px.
            GraphicHeight = TramoHeight + 8
            SetTramoWidth(0)
            GraphicWidth = TramoWidth
        End If
        For i = 1 To Tramos
            SetTramoHeight(i)
            GraphicHeight = GraphicHeight + TramoHeight + 8
            SetTramoWidth(i)
            ' The image is as wide as the widest span; narrower spans leave blank space at the
            ' right.
            If TramoWidth > GraphicWidth Then
                GraphicWidth = TramoWidth
            End If
        Next
        If VDerecho = True Then
            SetTramoHeight(11)
            GraphicHeight = GraphicHeight + TramoHeight + 8
            SetTramoWidth(11)
            If TramoWidth > GraphicWidth Then
                GraphicWidth = TramoWidth
            End If
        End If
        ' g stays in a module field so DrawTramo can paste each finished span onto it.
        b = New Bitmap(GraphicWidth, GraphicHeight) : g = Graphics.FromImage(b)

        If VIzquierdo = True Then
            DrawTramo(0)
        End If
        For i = 1 To Tramos
            DrawTramo(i)
        Next
        If VDerecho = True Then
            DrawTramo(11)
        End If

        ' Disposed before the bitmap is handed on; MakeTransparent then turns every WhiteColor
        ' pixel transparent.
        g.Dispose()
        b.MakeTransparent(WhiteColor)
        FormResultados.PictureBox2.Image = b
    End Sub

    ''' <summary>
    ''' Builds one span in its own bitmap and pastes it at TramoTop. The first span counts as an end
    ''' span when there is no left cantilever and the last when there is no right one; with Tramos =
    ''' 1 and neither cantilever, both end blocks run for the same span.
    ''' </summary>
    Private Sub DrawTramo(ByVal t As Integer)
        Dim b As Bitmap
        Dim j, c, MedX As Integer
        Dim S1, S2 As String

        SetTramoWidth(t) : SetTramoHeight(t)
        b = New Bitmap(TramoWidth, TramoHeight) : g2 = Graphics.FromImage(b)
        ' Rows start at y=21, below the header that SetTramoHeight reserves; MA and MB must be
        ' cleared per span because the row methods only add to them.
        CargaTop = 21 : MA = 0 : MB = 0

        '---- M O M E N T O S ----
        If t = 0 Then                                                                   'Tramo 0 - Primer tramo (izquierdo)
            ' GetUpperBound serves as the load count: slot 0 is never read, loops run 1 to c, and
            ' a bound of 0 means no loads of that kind.
            c = Tr(0).i1.GetUpperBound(0)
            If c > 0 Then
                For j = 1 To c
                    ' Only the moment at the support end is computed, load times lever arm L − a;
                    ' v=3, L=2, a=0.5 gives 3 · 1.5 = 4.5 tm.
                    M2 = Tr(0).i1(j).v * (Lo(0) - Tr(0).i1(j).a)
                    DrawCarga1(False, 1, Tr(0).i1(j).v & " t  .  " & (Lo(0) - Tr(0).i1(j).a) & " m")
                Next
            End If
            ' When i2 is set, i3, i4 and i5 are skipped; SetTramoHeight and SetTramoWidth follow
            ' the same rule, so the row count matches.
            If Tr(0).i2.v > 0 Then
                M2 = (Tr(0).i2.v * Lo(0) ^ 2) / 2
                DrawCarga1(True, 3, Tr(0).i2.v & " t/m  .  (" & Lo(0) & " m)2  /  2")
            Else
                If Tr(0).i3.v > 0 Then
                    M2 = Tr(0).i3.v * Tr(0).i3.a * ((Tr(0).i3.a / 2) + (Lo(0) - Tr(0).i3.a))
                    DrawCarga1(True, 4, Tr(0).i3.v & " t/m  .  " & Tr(0).i3.a & " m  .  ( ( " & Tr(0).i3.a & " m / 2 ) + " & (Lo(0) - Tr(0).i3.a) & " m )")
                End If
                c = Tr(0).i4.GetUpperBound(0)
                If c > 0 Then
                    For j = 1 To c
                        M2 = Tr(0).i4(j).v * (Tr(0).i4(j).b - Tr(0).i4(j).a) * (((Tr(0).i4(j).b - Tr(0).i4(j).a) / 2) + Lo(0) - Tr(0).i4(j).b)
                        DrawCarga1(True, 6, Tr(0).i4(j).v & " t/m  .  " & (Tr(0).i4(j).b - Tr(0).i4(j).a) & " m  .  ( ( " & (Tr(0).i4(j).b - Tr(0).i4(j).a) & " m  / 2 ) + " & (Lo(0) - Tr(0).i4(j).b) & " m )")
                    Next
                End If
                If Tr(0).i5.v > 0 Then
                    M2 = Tr(0).i5.v * (((Lo(0) - Tr(0).i5.a) ^ 2) / 2)
                    DrawCarga1(True, 8, Tr(0).i5.v & " t/m  .  (" & (Lo(0) - Tr(0).i5.a) & " m)2  /  2")
                End If
            End If
            ' The left cantilever fills only Mn(0), stored negated.
            Mn(0) = -MB
        End If
        '-- Tramo 1 - Segundo tramo (tram inicial - al costat esquerre)
        If t = 1 And VIzquierdo = False Then
            c = Tr(1).i1.GetUpperBound(0)
            If c > 0 Then
                For j = 1 To c
                    ' Only the right-end moment is computed here; v=2, a=1, L=4 gives 2·1·3·5 /
                    ' (2·16) = 0.9375 tm.
                    M2 = (Tr(1).i1(j).v * Tr(1).i1(j).a * (Lo(1) - Tr(1).i1(j).a) * (Lo(1) + Tr(1).i1(j).a)) / (2 * (Lo(1) ^ 2))
                    DrawCarga1(False, 10, Tr(1).i1(j).v & " t  .  " & Tr(1).i1(j).a & " m  .  " & (Lo(1) - Tr(1).i1(j).a) & " m  .  ( " & Lo(1) & " m + " & Tr(1).i1(j).a & "m )" & vbNewLine & "/  ( 2  .  (" & Lo(1) & " m)2 )")
                Next
            End If
            If Tr(1).i2.v > 0 Then
                ' With v=1.6 and L=5 this gives 1.6·25/8 = 5 tm.
                M2 = (Tr(1).i2.v * Lo(1) ^ 2) / 8
                DrawCarga1(True, 14, Tr(1).i2.v & " t/m . (" & Lo(1) & " m)2" & vbNewLine & "/  8")
            Else
                If Tr(1).i3.v > 0 Then
                    M2 = (Tr(1).i3.v * (Tr(1).i3.a ^ 2) * ((2 * Lo(1) ^ 2) - Tr(1).i3.a ^ 2)) / 8 / Lo(1) ^ 2
                    DrawCarga1(True, 16, Tr(1).i3.v & " t/m  .  (" & Tr(1).i3.a & " m)2  .  ( 2 . (" & Lo(1) & " m)2 - (" & Tr(1).i3.a & " m)2 )" & vbNewLine & "/  ( 8  .  (" & Lo(1) & " m)2 )")
                End If
                c = Tr(1).i4.GetUpperBound(0)
                If c > 0 Then
                    For j = 1 To c
                        M2 = (Tr(1).i4(j).v * ((((Lo(1) - Tr(1).i4(j).a) * (Lo(1) + Tr(1).i4(j).a)) ^ 2) - (((Lo(1) - Tr(1).i4(j).b) * (Lo(1) + Tr(1).i4(j).b)) ^ 2))) / 8 / Lo(1) ^ 2
                        DrawCarga1(True, 18, Tr(1).i4(j).v & " t/m  .  ( ( ( " & Tr(1).i4(j).b - Tr(1).i4(j).a & " m + " & Lo(1) - Tr(1).i4(j).b & " m )  .  ( " & Lo(1) & " m + " & Tr(1).i4(j).a & " m ) )2  -  ( " & Lo(1) - Tr(1).i4(j).b & " m  .  ( " & Lo(1) & " m + " & Tr(1).i4(j).a & " m + " & Tr(1).i4(j).b - Tr(1).i4(j).a & " m ) )2 )" & vbNewLine & "/  ( 8  .  (" & Lo(1) & " m)2 )")
                    Next
                End If
                If Tr(1).i5.v > 0 Then
                    M2 = (Tr(1).i5.v * (((Lo(1) - Tr(1).i5.a) * (Lo(1) + Tr(1).i5.a)) ^ 2)) / 8 / Lo(1) ^ 2
                    DrawCarga1(True, 20, Tr(1).i5.v & " t/m  .  ( " & Lo(1) - Tr(1).i5.a & " m  .  ( " & Lo(1) & " m + " & Tr(1).i5.a & " m ) )2" & vbNewLine & "/  ( 8  .  (" & Lo(1) & " m)2 )")
                End If
            End If
            ' This span writes only Mn(2).
            Mn(2) = -MB
        End If

        '-- Tramo i - La resta de tramos (interiors)
        If t <> 0 And t <> 11 And Not (t = 1 And VIzquierdo = False) And Not (t = Tramos And VDerecho = False) Then
            c = Tr(t).i1.GetUpperBound(0)
            If c > 0 Then
                For j = 1 To c
                    ' M1 = P·a·b²/L² and M2 = P·b·a²/L² with b = L − a; P=2, a=1, L=4 gives M1 =
                    ' 2·1·9/16 = 1.125 and M2 = 2·3·1/16 = 0.375.
                    M1 = (Tr(t).i1(j).v * Tr(t).i1(j).a * ((Lo(t) - Tr(t).i1(j).a) ^ 2)) / (Lo(t) ^ 2)
                    M2 = (Tr(t).i1(j).v * (Lo(t) - Tr(t).i1(j).a) * (Tr(t).i1(j).a ^ 2)) / (Lo(t) ^ 2)
                    S1 = Tr(t).i1(j).v & " t  .  " & Tr(t).i1(j).a & " m  .  (" & Lo(t) - Tr(t).i1(j).a & " m)2" & vbNewLine & "/  (" & Lo(t) & " m)2"
                    S2 = Tr(t).i1(j).v & " t  .  " & Lo(t) - Tr(t).i1(j).a & " m  .  (" & Tr(t).i1(j).a
                    ' The left-end formula goes in the top row and the right-end formula in the
                    ' bottom row.
                    DrawCarga2(False, 12, S1, S2 & " m)2" & vbNewLine & "/  (" & Lo(t) & " m)2")
                Next
            End If
            If Tr(t).i2.v > 0 Then
                M1 = (Tr(t).i2.v * (Lo(t) ^ 2)) / 12
                ' Both ends are equal, e.g. v=1.2, L=5 gives 2.5 tm each, so one row shows both.
                M2 = M1
                DrawCarga1(True, 15, Tr(t).i2.v & " t/m  .  (" & Lo(t) & " m)2" & vbNewLine & "/  12")
            Else
                If Tr(t).i3.v > 0 Then
                    M1 = Tr(t).i3.v * (Tr(t).i3.a ^ 2) * (6 - ((Tr(t).i3.a / Lo(t)) * (8 - 3 * Tr(t).i3.a / Lo(t)))) / 12
                    M2 = (Tr(t).i3.v * (Tr(t).i3.a ^ 3) * (4 - (3 * Tr(t).i3.a / Lo(t)))) / 12 / Lo(t)
                    DrawCarga2(True, 22, Tr(t).i3.v & " t/m  .  (" & Tr(t).i3.a & " m)2  .  ( 6 - ( " & Tr(t).i3.a & " m / " & Lo(t) & " m )  .  ( 8 - 3  .  ( " & Tr(t).i3.a & " m / " & Lo(t) & " m ) ) )  /  12", Tr(t).i3.v & " t/m  .  (" & Tr(t).i3.a & " m)3  .  ( 4 - 3  .  ( " & Tr(t).i3.a & " m / " & Lo(t) & " m ) )  /  ( 12  .  " & Lo(t) & " m )")
                End If
                c = Tr(t).i4.GetUpperBound(0)
                If c > 0 Then
                    For j = 1 To c
                        M1 = (Tr(t).i4(j).v * (((Lo(t) - Tr(t).i4(j).a) ^ 3) * (4 - ((3 * (Lo(t) - Tr(t).i4(j).a)) / Lo(t))) - ((Lo(t) - Tr(t).i4(j).b) ^ 3) * (4 - ((3 * (Lo(t) - Tr(t).i4(j).b)) / Lo(t))))) / 12 / Lo(t)
                        M2 = (Tr(t).i4(j).v * ((Tr(t).i4(j).b ^ 3) * (4 - ((3 * Tr(t).i4(j).b) / Lo(t))) - (Tr(t).i4(j).a ^ 3) * (4 - ((3 * Tr(t).i4(j).a) / Lo(t))))) / 12 / Lo(t)
                        S1 = Tr(t).i4(j).v & " t/m  .  ( (" & (Tr(t).i4(j).b - Tr(t).i4(j).a) & " m + " & (Lo(t) - Tr(t).i4(j).b) & " m)3  .  ( 4 - 3  .  ( ( " & (Tr(t).i4(j).b - Tr(t).i4(j).a) & " m + " & (Lo(t) - Tr(t).i4(j).b) & " m ) / " & Lo(t) & " m )  -  (" & (Lo(t) - Tr(t).i4(j).b) & " m)3  .  ( 4 - 3  .  ( " & (Lo(t) - Tr(t).i4(j).b) & " m / " & Lo(t) & " m ) ) )  /  ( 12  .  " & Lo(t) & " m )"
                        S2 = Tr(t).i4(j).v & " t/m  .  ( (" & (Tr(t).i4(j).a) & " m + " & (Tr(t).i4(j).b - Tr(t).i4(j).a) & " m)3  .  ( 4 - 3  .  ( ( " & (Tr(t).i4(j).a) & " m + " & (Tr(t).i4(j).b - Tr(t).i4(j).a) & " m ) / " & Lo(t) & " m )  -  (" & (Tr(t).i4(j).a) & " m)3  .  ( 4 - 3  .  ( " & (Tr(t).i4(j).a) & " m / " & Lo(t) & " m ) ) )  /  ( 12  .  " & Lo(t) & " m )"
                        DrawCarga2(True, 24, S1, S2)
                    Next
                End If
                If Tr(t).i5.v > 0 Then
                    M1 = (Tr(t).i5.v * ((Lo(t) - Tr(t).i5.a) ^ 3) * (4 - ((3 * (Lo(t) - Tr(t).i5.a)) / Lo(t)))) / 12 / Lo(t)
                    M2 = (Tr(t).i5.v * ((Lo(t) - Tr(t).i5.a) ^ 2) * (6 - (((Lo(t) - Tr(t).i5.a) / Lo(t)) * (8 - ((3 * (Lo(t) - Tr(t).i5.a)) / Lo(t)))))) / 12
                    DrawCarga2(True, 26, Tr(t).i5.v & " t/m  .  (" & Lo(t) - Tr(t).i5.a & " m)3  .  ( 4 - 3  .  ( " & Lo(t) - Tr(t).i5.a & " m / " & Lo(t) & " m ) )  /  ( 12  .  " & Lo(t) & " m )", Tr(t).i5.v & " t/m  .  (" & Lo(t) - Tr(t).i5.a & " m)2  .  ( 6 - ( " & Lo(t) - Tr(t).i5.a & " m / " & Lo(t) & " m )  .  ( 8 - 3  .  ( " & Lo(t) - Tr(t).i5.a & " m / " & Lo(t) & " m ) ) )  /  12")
                End If
            End If
            ' Span t owns Mn(2t−1) at its left and Mn(2t) at its right, e.g. span 3 writes Mn(5)
            ' and Mn(6); the right value is negated.
            Mn(t * 2 - 1) = MA
            Mn(t * 2) = -MB
        End If
        '-- Tramo Tramos - Tram final (dret)
        If t = Tramos And VDerecho = False Then
            c = Tr(t).i1.GetUpperBound(0)
            If c > 0 Then
                For j = 1 To c
                    ' Mirrors the first span: only the left-end moment is computed, with L − a
                    ' standing where a stood.
                    M1 = (Tr(t).i1(j).v * Tr(t).i1(j).a * (Lo(t) - Tr(t).i1(j).a) * (Lo(t) + (Lo(t) - Tr(t).i1(j).a))) / (2 * (Lo(t) ^ 2))
                    DrawCarga1(False, 11, Tr(t).i1(j).v & " t  .  " & Tr(t).i1(j).a & " m  .  " & Lo(t) - Tr(t).i1(j).a & " m  .  ( " & Lo(t) & " m + " & Lo(t) - Tr(t).i1(j).a & "m )" & vbNewLine & "/  ( 2  .  (" & Lo(t) & " m)2 )")
                Next
            End If
            If Tr(t).i2.v > 0 Then
                M1 = (Tr(t).i2.v * (Lo(t) ^ 2)) / 8
                DrawCarga1(True, 14, Tr(t).i2.v & " t/m  .  (" & Lo(t) & " m)2" & vbNewLine & "/  8")
            Else
                If Tr(t).i3.v > 0 Then
                    M1 = (Tr(t).i3.v * ((Tr(t).i3.a * (Lo(t) + (Lo(t) - Tr(t).i3.a))) ^ 2)) / 8 / Lo(t) ^ 2
                    DrawCarga1(True, 21, Tr(t).i3.v & " t/m  .  ( " & Tr(t).i3.a & " m  .  ( " & Lo(t) & " m + " & Lo(t) - Tr(t).i3.a & " m ) )2" & vbNewLine & "/  ( 8  .  (" & Lo(t) & " m)2 )")
                End If
                c = Tr(t).i4.GetUpperBound(0)
                If c > 0 Then
                    For j = 1 To c
                        M1 = (Tr(t).i4(j).v * ((((Tr(t).i4(j).b * (2 * Lo(t) - Tr(t).i4(j).b)) ^ 2) - ((Tr(t).i4(j).a * (2 * Lo(t) - Tr(t).i4(j).a)) ^ 2)))) / 8 / Lo(t) ^ 2
                        DrawCarga1(True, 19, Tr(t).i4(j).v & " t/m  .  ( ( ( " & Tr(t).i4(j).a & " m + " & Tr(t).i4(j).b - Tr(t).i4(j).a & " m )  .  ( " & Lo(t) & " m + " & Lo(t) - Tr(t).i4(j).b & " m ) )2  -  ( " & Tr(t).i4(j).a & " m  .  ( " & Lo(t) & " m + " & Tr(t).i4(j).b - Tr(t).i4(j).a & " m + " & Lo(t) - Tr(t).i4(j).b & " m ) )2 )" & vbNewLine & "/  ( 8  .  (" & Lo(t) & " m)2 )")
                    Next
                End If
                If Tr(t).i5.v > 0 Then
                    M1 = (Tr(t).i5.v * (((((Lo(t) - Tr(t).i5.a) ^ 2) * ((2 * (Lo(t) ^ 2)) - ((Lo(t) - Tr(t).i5.a) ^ 2))))) / 8) / (Lo(t) ^ 2)
                    DrawCarga1(True, 17, Tr(t).i5.v & " t/m  .  (" & Lo(t) - Tr(t).i5.a & " m)2  .  ( 2 . (" & Lo(t) & " m)2 - (" & Lo(t) - Tr(t).i5.a & " m)2 )" & vbNewLine & "/  ( 8  .  (" & Lo(t) & " m)2 )")
                End If
            End If
            ' The final span writes only Mn(2t−1).
            Mn(t * 2 - 1) = MA
        End If
        '-- Tramo 11 - Tram de voladís (dret)-
        If t = 11 Then
            c = Tr(11).i1.GetUpperBound(0)
            If c > 0 Then
                For j = 1 To c
                    ' Right cantilever: only the support-end moment, with a measured from that
                    ' support; v=2, a=1.5 gives 3 tm.
                    M1 = Tr(11).i1(j).v * Tr(11).i1(j).a
                    DrawCarga1(False, 2, Tr(11).i1(j).v & " t  .  " & Tr(11).i1(j).a & " m")
                Next
            End If
            If Tr(11).i2.v > 0 Then
                M1 = (Tr(11).i2.v * (Lo(11) ^ 2)) / 2
                DrawCarga1(True, 3, Tr(11).i2.v & " t/m  .  (" & Lo(11) & " m)2" & vbNewLine & "/  2")
            Else
                If Tr(11).i3.v > 0 Then
                    M1 = (Tr(11).i3.v * (Tr(11).i3.a ^ 2)) / 2
                    DrawCarga1(True, 9, Tr(11).i3.v & " t/m  .  (" & Tr(11).i3.a & " m)2  /  2")
                End If
                c = Tr(11).i4.GetUpperBound(0)
                If c > 0 Then
                    For j = 1 To c
                        M1 = Tr(11).i4(j).v * (Tr(11).i4(j).b - Tr(11).i4(j).a) * (((Tr(11).i4(j).b - Tr(11).i4(j).a) / 2) + Tr(11).i4(j).a)
                        DrawCarga1(True, 7, Tr(11).i4(j).v & " t/m  .  " & (Tr(11).i4(j).b - Tr(11).i4(j).a) & " m  .  (  ( " & (Tr(11).i4(j).b - Tr(11).i4(j).a) & " m / 2 ) + " & Tr(11).i4(j).a & " m )")
                    Next
                End If
                If Tr(11).i5.v > 0 Then
                    M1 = Tr(11).i5.v * (Lo(11) - Tr(11).i5.a) * (((Lo(11) - Tr(11).i5.a) / 2) + Tr(11).i5.a)
                    DrawCarga1(True, 5, Tr(11).i5.v & " t/m  .  " & (Lo(11) - Tr(11).i5.a) & " m  .  (  ( " & (Lo(11) - Tr(11).i5.a) & " m / 2 ) + " & Tr(11).i5.a & " m )")
                End If
            End If
            ' Mn(21) sits one past Mn(20), which span 10 would use.
            Mn(21) = MA
        End If

        '---- E T I Q U E T E S ----
        If t = 0 Then
            ' Supports are lettered: span t runs from Chr(t+64) to Chr(t+65), so span 1 is A to B;
            ' the right cantilever starts at the letter after Tramos, e.g. D when Tramos=3.
            g2.DrawString("-MA", Font2, BlackBrush, TramoWidth - 24, 2)
        ElseIf t = 11 Then
            g2.DrawString("-M" & Chr(Tramos + 65), Font2, BlackBrush, 40, 2)
        Else
            g2.DrawString("-M" & Chr(t + 64), Font2, BlackBrush, 40, 2)
            g2.DrawString("-M" & Chr(t + 65), Font2, BlackBrush, TramoWidth - 24, 2)
        End If
        ' The left total appears in the footer only for spans whose left end gets moments from the
        ' blocks above.
        If t <> 0 And Not (t = 1 And VIzquierdo = False) Then
            g2.DrawString(MA & " tm", Font2, BlackBrush, New RectangleF(38, TramoHeight - 26, 70, 26), Format)
        End If
        ' Likewise, the right total appears only where a right-end moment was computed.
        If t <> 11 And Not (t = Tramos And VDerecho = False) Then
            g2.DrawString(MB & " tm", Font2, BlackBrush, New RectangleF(TramoWidth - 70, TramoHeight - 26, 70, 26), Format)
        End If
        g2.DrawLine(GrayPen, 88, 21, 88, TramoHeight - 26)
        ' Middle divider at x = i + 98, where i is the base width from SetTramoWidth, giving the
        ' image column one third and the formula column two thirds of the middle area.
        MedX = ((TramoWidth - 138) / 3) + 88
        g2.DrawLine(GrayPen, MedX, 21, MedX, TramoHeight - 26)
        MedX = TramoWidth - 51
        g2.DrawLine(GrayPen, MedX, 21, MedX, TramoHeight - 26)
        g2.DrawLine(BlackPen, 38, 15, 38, TramoHeight)
        g2.DrawLine(BlackPen, TramoWidth - 1, 15, TramoWidth - 1, TramoHeight)
        g2.DrawLine(BlackPen, 108, TramoHeight - 25, 108, TramoHeight)
        g2.DrawLine(BlackPen, TramoWidth - 71, TramoHeight - 25, TramoWidth - 71, TramoHeight)
        g2.DrawLine(BlackPen, 38, TramoHeight - 1, TramoWidth, TramoHeight - 1)
        ' The border encloses only the rows: from y=20 with height TramoHeight − 46, i.e. rows ×
        ' 41.
        g2.DrawRectangle(BlackPen, 0, 20, TramoWidth - 1, TramoHeight - 21 - 25)
        ' Advances by the height plus the 8 px gap DrawMe reserved.
        g.DrawImage(b, 0, TramoTop) : TramoTop = TramoTop + TramoHeight + 8
        g2.Dispose() : b.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one 41 px row: number label, ImgMN image, formula s and whichever of M1/M2 is
    ''' positive; b False counts a point load (P), True a distributed one (Q). s is reused for the
    ''' label once the formula is drawn.
    ''' </summary>
    Private Sub DrawCarga1(ByVal b As Boolean, ByVal n As Integer, ByVal s As String)
        Dim bb As Bitmap
        Dim g As Graphics

        bb = New Bitmap(GraphicWidth, 41) : g = Graphics.FromImage(bb)
        ' The formula column starts 4 px right of the middle divider set in DrawTramo.
        g.DrawString(s, Font2, BlackBrush, New RectangleF(((TramoWidth - 138) / 3) + 92, 0, ((TramoWidth - 140) / 3) * 2, 41), Format)
        If b = False Then
            CargaPNum = CargaPNum + 1 : s = "P" & CargaPNum
        Else
            CargaQNum = CargaQNum + 1 : s = "Q" & CargaQNum
        End If

        g.DrawString(s, Font2, BlackBrush, Rect1, Format)
        g.DrawImage(resources.GetObject("ImgMN" & n), 94, 6)
        g.DrawLine(GrayPen, 0, 40, TramoWidth, 40)
        ' A zero or negative value is neither drawn nor added, so a load affecting one end leaves
        ' the other cell blank.
        If M1 > 0 Then
            ' Rounded to three decimals before it is shown and added, so the totals are sums of
            ' the rounded values shown.
            M1 = FormatNumber(M1, 3)
            g.DrawString(M1 & " tm", Font2, BlackBrush, Rect3, Format)
            ' Zeroed so the value cannot reach the next row.
            MA = MA + M1 : M1 = 0
        End If
        If M2 > 0 Then
            M2 = FormatNumber(M2, 3)
            g.DrawString(M2 & " tm", Font2, BlackBrush, New RectangleF(TramoWidth - 50, 0, 50, 41), Format)
            MB = MB + M2 : M2 = 0
        End If

        ' Pastes onto g2, so this runs only inside DrawTramo.
        g2.DrawImage(bb, 0, CargaTop) : CargaTop = CargaTop + 41
        g.Dispose() : bb.Dispose()
    End Sub

    ''' <summary>
    ''' Draws an 82 px two-row entry: left-end formula s1 with ImgMN n and M1 on top, right-end
    ''' formula s2 with ImgMN n+1 and M2 below, label spanning both; unlike DrawCarga1, both values
    ''' are drawn and added even when zero.
    ''' </summary>
    Private Sub DrawCarga2(ByVal b As Boolean, ByVal n As Integer, ByVal s1 As String, ByVal s2 As String)
        Dim bb As Bitmap
        Dim g As Graphics

        bb = New Bitmap(GraphicWidth, 82) : g = Graphics.FromImage(bb)
        g.DrawString(s1, Font2, BlackBrush, New RectangleF(((TramoWidth - 138) / 3) + 92, 0, ((TramoWidth - 140) / 3) * 2, 41), Format)
        g.DrawString(s2, Font2, BlackBrush, New RectangleF(((TramoWidth - 138) / 3) + 92, 41, ((TramoWidth - 140) / 3) * 2, 41), Format)

        If b = False Then
            CargaPNum = CargaPNum + 1 : s1 = "P" & CargaPNum
        Else
            CargaQNum = CargaQNum + 1 : s1 = "Q" & CargaQNum
        End If

        g.DrawString(s1, Font2, BlackBrush, Rect2, Format)
        g.DrawImage(resources.GetObject("ImgMN" & n), 94, 6)
        g.DrawImage(resources.GetObject("ImgMN" & (n + 1)), 94, 6 + 41)
        ' The middle separator starts at x=38 so it does not cut the shared label cell.
        g.DrawLine(GrayPen, 38, 40, TramoWidth, 40)
        g.DrawLine(GrayPen, 0, 81, TramoWidth, 81)
        M1 = FormatNumber(M1, 3)
        g.DrawString(M1 & " tm", Font2, BlackBrush, Rect4, Format)
        MA = MA + M1 : M1 = 0
        M2 = FormatNumber(M2, 3)
        g.DrawString(M2 & " tm", Font2, BlackBrush, New RectangleF(TramoWidth - 50, 41, 50, 41), Format)
        MB = MB + M2 : M2 = 0
        g2.DrawImage(bb, 0, CargaTop) : CargaTop = CargaTop + 82
        g.Dispose() : bb.Dispose()
    End Sub

    ''' <summary>
    ''' Picks a base width i from the span kind and its loads; each kind's checks run in rising
    ''' order of i, so the last match is also the largest. It must use the same branch conditions as
    ''' DrawTramo.
    ''' </summary>
    Private Sub SetTramoWidth(ByVal t As Integer)
        Dim i As Integer

        If t = 0 Or t = 11 Then
            i = 45
            If Tr(t).i2.v > 0 Then
                i = 50
            End If
            If Tr(t).i5.v > 0 Or Tr(t).i4.GetUpperBound(0) > 0 Then
                i = 92
            End If
        End If
        If t = 1 And VIzquierdo = False Then
            i = 50
            If Tr(1).i1.GetUpperBound(0) > 0 Then
                i = 91
            End If
            If Tr(1).i5.v > 0 Then
                i = 93
            End If
            If Tr(1).i3.v > 0 Then
                i = 115
            End If
            If Tr(1).i4.GetUpperBound(0) > 0 Then
                i = 238
            End If
        End If
        If t <> 0 And t <> 11 And Not (t = 1 And VIzquierdo = False) And Not (t = Tramos And VDerecho = False) Then
            i = 50
            If Tr(t).i5.v > 0 Or Tr(t).i3.v > 0 Then
                i = 165
            End If
            If Tr(t).i4.GetUpperBound(0) > 0 Then
                i = 284
            End If
        End If
        If t = Tramos And VDerecho = False Then
            i = 50
            If Tr(t).i1.GetUpperBound(0) > 0 Then
                i = 91
            End If
            If Tr(t).i3.v > 0 Then
                i = 93
            End If
            If Tr(t).i5.v > 0 Then
                i = 115
            End If
            If Tr(t).i4.GetUpperBound(0) > 0 Then
                i = 238
            End If
        End If

        ' 138 px covers the fixed columns (38 label, 50 per end moment); the rest, 3·(i+10), is
        ' split between image and formula; i=50 gives 318 px, i=284 gives 1020 px.
        TramoWidth = ((i + 10) * 3) + 138
    End Sub

    ''' <summary>
    ''' Counts rows as DrawTramo draws them: one per load on cantilevers and end spans, two per load
    ''' on the other spans except i2, which takes one.
    ''' </summary>
    Private Sub SetTramoHeight(ByVal t As Integer)
        If t = 0 Or t = 11 Or (t = 1 And VIzquierdo = False) Or (t = Tramos And VDerecho = False) Then
            TramoHeight = Tr(t).i1.GetUpperBound(0)
            If Tr(t).i2.v > 0 Then
                TramoHeight = TramoHeight + 1
            Else
                If Tr(t).i3.v > 0 Then
                    TramoHeight = TramoHeight + 1
                End If
                TramoHeight = TramoHeight + Tr(t).i4.GetUpperBound(0)
                If Tr(t).i5.v > 0 Then
                    TramoHeight = TramoHeight + 1
                End If
            End If
        Else
            TramoHeight = (Tr(t).i1.GetUpperBound(0)) * 2
            If Tr(t).i2.v > 0 Then
                TramoHeight = TramoHeight + 1
            Else
                If Tr(t).i3.v > 0 Then
                    TramoHeight = TramoHeight + 2
                End If
                TramoHeight = TramoHeight + Tr(t).i4.GetUpperBound(0) * 2
                If Tr(t).i5.v > 0 Then
                    TramoHeight = TramoHeight + 2
                End If
            End If
        End If

        ' 21 px header, 41 px per row and 25 px footer; 3 rows give 21 + 123 + 25 = 169 px.
        TramoHeight = 21 + (TramoHeight * 41) + 25
    End Sub
End Module
