' Builds a results window for a structure of Tramos spans. On load it clears the load records in
' Tr, refills them from the load items in Form1's Tabla1 groups, derives the sorted position rows
' in Sp, and then computes end totals per segment into R while building the tables. SetR treats Tr
' index 0 as a left overhang (with VIzquierdo), 1 to Tramos as spans and 11 as a right overhang
' (with VDerecho). SetCargas must run before AddSubPoints and SetR, because both read the merged
' and sorted records it writes. The two scale boxes rescale and restack everything through Escale,
' and Button2 exports the drawings as images and remembers their folder in the settings file.
Imports System.Drawing
Imports System.IO

Public Class Form2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Running totals for the table column being built. The AddTableB helpers add each row's RA
    ''' here, and AddTableBA also adds its RB. SetR copies the totals into R when a column ends and
    ''' then resets them.
    ''' </summary>
    Private RA As Decimal
    Private RB As Decimal
    ''' <summary>
    ''' n1 is the Top for the next table row; it starts at 21 and grows by 41 per row. n2 is the
    ''' Left of the current column, which AddTableBD and AddTableBA apply to their rows.
    ''' </summary>
    Private n1 As Integer
    Private n2 As Integer

    ''' <summary>
    ''' Form2_Load places both tables in Panel1, but adds tA only when there are two or more spans.
    ''' </summary>
    Public tA As New TableA
    Public tB As New TableB

#Region " Form Load "

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ImgD is a horizontally mirrored copy of the arrow image, so the two hold the same arrow
        ' pointing opposite ways.
        ImgI = resources.GetObject("ImgFlecha")
        ImgD = ImgI.Clone
        ImgD.RotateFlip(RotateFlipType.RotateNoneFlipX)

        Dim II As Integer
        ' Clears all twelve records before SetCargas fills them. SetCargas only appends entries,
        ' and it writes i2, i3 and i5 only when a matching load exists. i1, i4 and each Sp row
        ' keep just index 0, since entries are stored from index 1.
        For II = 0 To 11

            ReDim Tr(II).i1(0)
            ReDim Sp(II)(0)
            Tr(II).i2.v = 0
            Tr(II).i3.a = 0
            Tr(II).i3.v = 0
            ReDim Tr(II).i4(0)
            Tr(II).i5.a = 0
            Tr(II).i5.v = 0

        Next

        ' Order matters: SetCargas writes the merged, sorted load records, AddSubPoints reads
        ' their positions, and SetR reads them again to fill R and the tables.
        SetCargas()
        AddSubPoints()

        ' The second picture and tA appear only with two or more spans, and Escale stacks them
        ' under the same condition.
        tA.Visible = (Tramos > 1)
        PictureBox2.Visible = (Tramos > 1)

        If Tramos > 1 Then
            GraphicB.DrawMe()
            tA.Left = 25
            Panel1.Controls.Add(tA)
        End If

        SetR()

        tB.Left = 25
        Panel1.Controls.Add(tB)

        ' Escale runs last so that its stacking sees every control already added and sized.
        Escale()

    End Sub

#End Region

#Region " Escale "

    Public Sub Escale()

        ' The box text is converted implicitly, so text that does not convert to a number makes
        ' this multiplication throw.
        GraphicA.EscL = TextBox1.Text * 37.8
        GraphicA.EscF = TextBox2.Text * 37.8
        GraphicA.DrawMe()

        ' Bajada is the running Top for the next control, starting 5 pixels below PictureBox1.
        ' With one span, tB goes directly under PictureBox1.
        Dim Bajada As Integer = PictureBox1.Top + PictureBox1.Height + 5

        If Tramos > 1 Then

            PictureBox2.Top = Bajada
            Bajada += (PictureBox2.Height + 5)
            tA.Top = Bajada
            Bajada += (tA.Height + 10)

        End If

        tB.Top = Bajada
    End Sub

#End Region

#Region " Tablas "
    ''' <summary>
    ''' Adds one row to tB at Top n1 with the label and the value rounded to three decimals, adds
    ''' that value to RA, and moves n1 down one 41-pixel row. Left is not set, so these rows sit at
    ''' the left edge, in the left overhang column.
    ''' </summary>
    Private Sub AddTableBI(ByVal Text1 As String, ByVal vRA As Decimal)

        Dim TabB As New TableBI

        TabB.Top = n1
        TabB.Text1 = Text1
        TabB.RA = FormatNumber(vRA, 3)

        tB.Controls.Add(TabB)

        RA += TabB.RA
        n1 += 40 + 1

    End Sub
    ''' <summary>
    ''' Works like AddTableBI but places the row at column n2; SetR uses it for the right overhang
    ''' column.
    ''' </summary>
    Private Sub AddTableBD(ByVal Text1 As String, ByVal vRA As Decimal)

        Dim TabB As New TableBD

        TabB.Top = n1
        TabB.Left = n2
        TabB.Text1 = Text1
        TabB.RA = FormatNumber(vRA, 3)

        tB.Controls.Add(TabB)

        RA += TabB.RA
        n1 += 40 + 1

    End Sub
    ''' <summary>
    ''' Splits a load Q between the column's two ends. RB gets Q times the ratio vRB and RA gets the
    ''' rest, both rounded to three decimals. For Q = 6 and vRB = 0.25, RB = 1.5 and RA = 4.5. A
    ''' ratio above 1 or below 0, as SetR passes for overhang loads, makes one share negative.
    ''' </summary>
    Private Sub AddTableBA(ByVal Text1 As String, ByVal Text2 As String, ByVal Q As Decimal, ByVal vRB As Decimal)

        Dim TabB As New TableBA

        TabB.Top = n1
        TabB.Left = n2
        TabB.Text1 = Text1
        TabB.Text2 = Text2
        TabB.RB = FormatNumber(Q * vRB, 3)
        TabB.RA = FormatNumber(Q, 3) - TabB.RB

        tB.Controls.Add(TabB)

        RA += TabB.RA
        RB += TabB.RB
        n1 += 40 + 1

    End Sub
    ''' <summary>
    ''' Builds tB column by column and stores the totals in R. R(0) and R(21) take the overhang load
    ''' totals, while R(n) and R(n + 10) take the RA and RB of span n. Each column starts its rows
    ''' at Top 21, and tB's height grows to fit the tallest column.
    ''' </summary>
    Private Sub SetR()

        ' n is the Left of the first span column: 150 when a left overhang column precedes it,
        ' else 0. Each span column is 250 pixels wide.
        Dim V, n, n3 As Integer
        Dim vr As Decimal
        n1 = 21
        ' The overhang totals are set below only with two or more spans, and Form3 reads them
        ' with one span too.
        R(0) = 0 : R(21) = 0

        ' With several spans, the left overhang column only lists each load's total (the force, or
        ' intensity times loaded length) and sums them into R(0).
        If VIzquierdo = True And Tramos > 1 Then

            n = 150
            ' GetUpperBound gives the number of entries, because index 0 is never filled.
            V = Tr(0).i1.GetUpperBound(0)

            If V > 0 Then
                For n2 As Integer = 1 To V
                    AddTableBI(Tr(0).i1(n2).v & " t", Tr(0).i1(n2).v)
                Next
            End If
            If Tr(0).i2.v > 0 Then
                AddTableBI(Tr(0).i2.v & " t/m . " & Lo(0) & " m", Tr(0).i2.v * Lo(0))
            End If
            If Tr(0).i3.v > 0 Then
                AddTableBI(Tr(0).i3.v & " t/m . " & Tr(0).i3.a & " m", Tr(0).i3.v * Tr(0).i3.a)
            End If
            V = Tr(0).i4.GetUpperBound(0)
            If V > 0 Then
                For n2 As Integer = 1 To V
                    ' i4 entries cover a to b, so their total is v times b - a; i5 covers a to
                    ' Lo(0).
                    AddTableBI(Tr(0).i4(n2).v & " t/m . " & Tr(0).i4(n2).b - Tr(0).i4(n2).a & " m", Tr(0).i4(n2).v * (Tr(0).i4(n2).b - Tr(0).i4(n2).a))
                Next
            End If
            If Tr(0).i5.v > 0 Then
                AddTableBI(Tr(0).i5.v & " t/m . " & Lo(0) - Tr(0).i5.a & " m", Tr(0).i5.v * (Lo(0) - Tr(0).i5.a))
            End If

            R(0) = RA
            RA = 0

        End If

        ' Starts tB's height at the bottom of the left column (21 if it is empty); later columns
        ' can only raise it.
        tB.Height = n1

        ' For each span, every load goes in at its total, with a ratio equal to its centroid's
        ' distance from the span's left end divided by the span length.
        For n3 = 1 To Tramos

            n1 = 21
            n2 = n + (n3 - 1) * 250
            RA = 0
            RB = 0

            V = Tr(n3).i1.GetUpperBound(0)
            If V > 0 Then
                For n4 As Integer = 1 To V
                    ' Point loads use the ratio a / Lo. A 4 t load at 1.5 m on a 6 m span gives
                    ' 0.25, so 1 t goes to RB and 3 t to RA.
                    AddTableBA(Tr(n3).i1(n4).v & " t . " & Tr(n3).i1(n4).a & " m", Lo(n3) & " m", Tr(n3).i1(n4).v, Tr(n3).i1(n4).a / Lo(n3))
                Next
            End If
            If Tr(n3).i2.v > 0 Then
                ' A full-length load has its centroid at mid-span, so the ratio is 0.5; here the
                ' second text reads "2" instead of the span length.
                AddTableBA(Tr(n3).i2.v & " t/m . " & Lo(n3) & " m", "2", Tr(n3).i2.v * Lo(n3), 0.5)
            End If
            If Tr(n3).i3.v > 0 Then
                ' i3 covers 0 to a, so its centroid is at a / 2.
                AddTableBA(Tr(n3).i3.v & " t/m . " & Tr(n3).i3.a & " m . " & Tr(n3).i3.a / 2 & " m", Lo(n3) & " m", Tr(n3).i3.v * Tr(n3).i3.a, (Tr(n3).i3.a / 2) / Lo(n3))
            End If
            V = Tr(n3).i4.GetUpperBound(0)
            If V > 0 Then
                For n4 As Integer = 1 To V
                    ' i4 covers a to b, with centroid a + (b - a) / 2. For example, 2 t/m from 1
                    ' to 3 m on a 4 m span gives Q = 4 and ratio 0.5, so 2 t goes to each end.
                    AddTableBA(Tr(n3).i4(n4).v & " t/m . " & Tr(n3).i4(n4).b - Tr(n3).i4(n4).a & " m . " & Tr(n3).i4(n4).a + ((Tr(n3).i4(n4).b - Tr(n3).i4(n4).a) / 2) & " m", Lo(n3) & " m", Tr(n3).i4(n4).v * (Tr(n3).i4(n4).b - Tr(n3).i4(n4).a), (Tr(n3).i4(n4).a + ((Tr(n3).i4(n4).b - Tr(n3).i4(n4).a) / 2)) / Lo(n3))
                Next
            End If
            If Tr(n3).i5.v > 0 Then
                ' i5 covers a to Lo, with its centroid halfway between them.
                AddTableBA(Tr(n3).i5.v & " t/m . " & Lo(n3) - Tr(n3).i5.a & " m . " & Tr(n3).i5.a + ((Lo(n3) - Tr(n3).i5.a) / 2) & " m", Lo(n3) & " m", Tr(n3).i5.v * (Lo(n3) - Tr(n3).i5.a), (Tr(n3).i5.a + ((Lo(n3) - Tr(n3).i5.a) / 2)) / Lo(n3))
            End If

            R(n3) = RA
            ' The +10 offset keeps the RB totals of spans 1 to 10 in R(11) to R(20), apart from
            ' the RA totals.
            R(n3 + 10) = RB
            If tB.Height < n1 Then tB.Height = n1

        Next

        If VDerecho = True And Tramos > 1 Then

            n1 = 21
            n2 = n + (Tramos * 250)
            RA = 0

            V = Tr(11).i1.GetUpperBound(0)
            If V > 0 Then
                ' This loop declares its own n2, which hides the field, so AddTableBD still reads
                ' the column Left set just above.
                For n2 As Integer = 1 To V
                    AddTableBD(Tr(11).i1(n2).v & " t", Tr(11).i1(n2).v)
                Next
            End If
            If Tr(11).i2.v > 0 Then
                AddTableBD(Tr(11).i2.v & " t/m . " & Lo(11) & " m", Tr(11).i2.v * Lo(11))
            End If
            If Tr(11).i3.v > 0 Then
                AddTableBD(Tr(11).i3.v & " t/m . " & Tr(11).i3.a & " m", Tr(11).i3.v * Tr(11).i3.a)
            End If
            V = Tr(11).i4.GetUpperBound(0)
            If V > 0 Then
                For n2 As Integer = 1 To V
                    AddTableBD(Tr(11).i4(n2).v & " t/m . " & Tr(11).i4(n2).b - Tr(11).i4(n2).a & " m", Tr(11).i4(n2).v * (Tr(11).i4(n2).b - Tr(11).i4(n2).a))
                Next
            End If
            If Tr(11).i5.v > 0 Then
                AddTableBD(Tr(11).i5.v & " t/m . " & Lo(11) - Tr(11).i5.a & " m", Tr(11).i5.v * (Lo(11) - Tr(11).i5.a))
            End If
            R(21) = RA
            If tB.Height < n1 Then tB.Height = n1

            ' Widens the table through n by the 150-pixel right overhang column.
            n = n + 150

        End If

        ' With a single span, overhang loads get no column of their own. They are added as extra
        ' rows under the span column (n2 is 0 and n1 continues from the span's last row) and
        ' folded into R(1) and R(11), starting from the span's own totals.
        If Tramos = 1 And VIzquierdo = True Then

            RA = R(1)
            RB = R(11)
            n2 = 0

            V = Tr(0).i1.GetUpperBound(0)
            If V > 0 Then
                For n2 As Integer = 1 To V
                    ' Positions on the left overhang count from its free end, so a load at a
                    ' stands Lo(0) - a before the support and the ratio is negative. For 3 t at a
                    ' = 0 with Lo(0) = 2 and Lo(1) = 4, the ratio is -0.5, giving RB = -1.5 and RA
                    ' = 4.5.
                    AddTableBA(Tr(0).i1(n2).v & " t . " & Lo(0) - Tr(0).i1(n2).a & " m", Lo(1) & " m", Tr(0).i1(n2).v, -(Lo(0) - Tr(0).i1(n2).a) / Lo(1))
                Next
            End If
            If Tr(0).i2.v > 0 Then
                AddTableBA(Tr(0).i2.v & " t/m . " & Lo(0) & " m . " & Lo(0) / 2 & " m", Lo(1) & " m", Tr(0).i2.v * Lo(0), -(Lo(0) / 2) / Lo(1))
            End If
            If Tr(0).i3.v > 0 Then
                ' i3 on the overhang covers 0 to a from the free end, so its centroid lies a / 2 +
                ' (Lo(0) - a) from the support.
                AddTableBA(Tr(0).i3.v & " t/m . " & Tr(0).i3.a & " m . " & (Tr(0).i3.a / 2) + (Lo(0) - Tr(0).i3.a) & " m", Lo(1) & " m", Tr(0).i3.v * Tr(0).i3.a, -((Tr(0).i3.a / 2) + (Lo(0) - Tr(0).i3.a)) / Lo(1))
            End If
            V = Tr(0).i4.GetUpperBound(0)
            If V > 0 Then
                For n2 As Integer = 1 To V
                    AddTableBA(Tr(0).i4(n2).v & " t/m . " & Tr(0).i4(n2).b - Tr(0).i4(n2).a & " m . " & ((Tr(0).i4(n2).b - Tr(0).i4(n2).a) / 2) + (Lo(0) - Tr(0).i4(n2).b) & " m", Lo(1) & " m", Tr(0).i4(n2).v * (Tr(0).i4(n2).b - Tr(0).i4(n2).a), -(((Tr(0).i4(n2).b - Tr(0).i4(n2).a) / 2) + (Lo(0) - Tr(0).i4(n2).b)) / Lo(1))
                Next
            End If
            If Tr(0).i5.v > 0 Then
                AddTableBA(Tr(0).i5.v & " t/m . " & Lo(0) - Tr(0).i5.a & " m . " & ((Lo(0) - Tr(0).i5.a) / 2) & " m", Lo(1) & " m", Tr(0).i5.v * (Lo(0) - Tr(0).i5.a), -((Lo(0) - Tr(0).i5.a) / 2) / Lo(1))
            End If

            R(1) = RA
            R(11) = RB
            If tB.Height < n1 Then tB.Height = n1

        End If

        ' If both overhangs exist, this block starts from R values that already include the left
        ' overhang rows.
        If Tramos = 1 And VDerecho = True Then

            RA = R(1)
            RB = R(11)
            n2 = 0

            V = Tr(11).i1.GetUpperBound(0)
            If V > 0 Then
                For n2 As Integer = 1 To V
                    ' Right overhang positions count from its support, so the distance from the
                    ' span's left end is a + Lo(1) and the ratio exceeds 1. For 4 t at a = 1 with
                    ' Lo(1) = 4, the ratio is 1.25, giving RB = 5 and RA = -1.
                    AddTableBA(Tr(11).i1(n2).v & " t . " & Tr(11).i1(n2).a & " m", Lo(1) & " m", Tr(11).i1(n2).v, (Tr(11).i1(n2).a + Lo(1)) / Lo(1))
                Next
            End If
            If Tr(11).i2.v > 0 Then
                AddTableBA(Tr(11).i2.v & " t/m . " & Lo(11) & " m . " & Lo(11) / 2 & " m", Lo(1) & " m", Tr(11).i2.v * Lo(11), (Lo(11) / 2 + Lo(1)) / Lo(1))
            End If
            If Tr(11).i3.v > 0 Then
                AddTableBA(Tr(11).i3.v & " t/m . " & Tr(11).i3.a & " m . " & Tr(11).i3.a / 2 & " m", Lo(1) & " m", Tr(11).i3.v * Tr(11).i3.a, (Tr(11).i3.a / 2 + Lo(1)) / Lo(1))
            End If
            V = Tr(11).i4.GetUpperBound(0)
            If V > 0 Then
                For n2 As Integer = 1 To V
                    AddTableBA(Tr(11).i4(n2).v & " t/m . " & Tr(11).i4(n2).b - Tr(11).i4(n2).a & " m . " & Tr(11).i4(n2).a + ((Tr(11).i4(n2).b - Tr(11).i4(n2).a) / 2) & " m", Lo(1) & " m", Tr(11).i4(n2).v * (Tr(11).i4(n2).b - Tr(11).i4(n2).a), (Tr(11).i4(n2).a + ((Tr(11).i4(n2).b - Tr(11).i4(n2).a) / 2) + Lo(1)) / Lo(1))
                Next
            End If
            If Tr(11).i5.v > 0 Then
                AddTableBA(Tr(11).i5.v & " t/m . " & Lo(11) - Tr(11).i5.a & " m . " & ((Lo(11) - Tr(11).i5.a) / 2) + Tr(11).i5.a & " m", Lo(1) & " m", Tr(11).i5.v * (Lo(11) - Tr(11).i5.a), (((Lo(11) - Tr(11).i5.a) / 2) + Tr(11).i5.a + Lo(1)) / Lo(1))

            End If

            R(1) = RA
            R(11) = RB
            If tB.Height < n1 Then tB.Height = n1

        End If

        ' With several spans, one more row per span is placed below all columns. It adds a
        ' correction from the end values in Mn and MnF (shown in tm) that is equal and opposite at
        ' the span's two ends. This correction goes straight into R; RA and RB are left untouched.
        If Tramos > 1 Then

            Dim TabB As TableBA

            For n2 As Integer = 1 To Tramos

                TabB = New TableBA()

                TabB.Top = tB.Height

                If VIzquierdo = True Then
                    ' n1 is reused here as the column offset, not as a row position.
                    n1 = 150
                Else
                    n1 = 0
                End If

                TabB.Left = n1 + (n2 - 1) * 250

                TabB.Text2 = Lo(n2) & " m"

                Select Case n2
                    Case 1

                        If VIzquierdo = True Then

                            TabB.Text1 = -Mn(0) & " tm" & "  -  " & -MnF(0) & " tm"
                            ' For example, MnF(0) - Mn(0) = 3 on Lo(1) = 6 gives vr = 0.5, which
                            ' is added to R(1) and taken from R(11).
                            vr = FormatNumber((MnF(0) - Mn(0)) / Lo(n2), 3)
                            TabB.RA = vr
                            TabB.RB = -vr
                            R(n2) += vr
                            R(n2 + 10) -= vr
                        Else
                            TabB.Text1 = -MnF(0) & " tm"
                            vr = FormatNumber(MnF(0) / Lo(n2), 3)
                            TabB.RA = vr
                            TabB.RB = -vr
                            R(n2) += vr
                            R(n2 + 10) -= vr
                        End If

                    ' Case 1 is tested first, so this branch serves only the last span. Here vr is
                    ' subtracted from R(n2) and added to R(n2 + 10).
                    Case Tramos

                        If VDerecho = True Then
                            TabB.Text1 = -MnF(n2 - 2) & " tm" & "  -  " & Mn(21) & " tm"
                            vr = FormatNumber((Mn(21) + MnF(n2 - 2)) / Lo(n2), 3)
                            TabB.RA = -vr
                            TabB.RB = vr
                            R(n2) -= vr
                            R(n2 + 10) += vr
                        Else
                            TabB.Text1 = -MnF(n2 - 2) & " tm"
                            vr = FormatNumber(MnF(n2 - 2) / Lo(n2), 3)
                            TabB.RA = -vr
                            TabB.RB = vr
                            R(n2) -= vr
                            R(n2 + 10) += vr
                        End If

                    Case Else
                        ' An interior span uses MnF(n2 - 2) at its left end and MnF(n2 - 1) at its
                        ' right end. With MnF(0) = -4, MnF(1) = -6 and Lo(2) = 5, vr = -0.4.
                        TabB.Text1 = -MnF(n2 - 2) & " tm" & "  -  " & -MnF(n2 - 1) & " tm"
                        vr = FormatNumber((MnF(n2 - 1) - MnF(n2 - 2)) / Lo(n2), 3)
                        TabB.RA = vr
                        TabB.RB = -vr
                        R(n2) += vr
                        R(n2 + 10) -= vr
                End Select
                tB.Controls.Add(TabB)

            Next

            ' Leaves room for the correction row (41 pixels) with a 25-pixel margin above and
            ' below it.
            tB.Height = tB.Height + 25 + 41 + 25

        Else

            tB.Height = tB.Height + 25

        End If

        ' The width is the first span's offset plus 250 per span; n already includes the right
        ' overhang column.
        tB.Width = n + Tramos * 250 + 1

    End Sub

#End Region

#Region " Set "

    ''' <summary>
    ''' Rebuilds Tr from Form1's Tabla1, where child group N1 (0 to 11) holds the load items of
    ''' record N1. Point loads are merged by position and sorted. Distributed loads are cut at every
    ''' start and end, summed per piece, rejoined where neighbouring pieces match, and then filed by
    ''' where they start and end.
    ''' </summary>
    Private Sub SetCargas()

        Dim B As Boolean = True

        ' Sp here is a local counter that hides the shared Sp array used by AddSubPoints.
        Dim Sp, Sp2, SP3 As Integer
        Dim Sp1(), Sp4() As StructureC
        Dim Sp2a() As Decimal
        Dim v As Integer
        Dim v3, vI As Decimal
        Dim C As Group
        Dim I As Item

        For N1 As Integer = 0 To 11

            ' The assignment casts child N1 to Group and each of its children to Item.
            C = Form1.DefInstance.Tabla1.Controls(N1)
            v = C.Controls.Count

            If v > 0 Then

                Sp = 0
                Sp2 = 0

                For I1 As Integer = 0 To v - 1

                    I = C.Controls(I1)

                    Select Case I.CargaIndex

                        ' CargaIndex 0 places the point load at mid-span and 1 at aValue. A second
                        ' load at the same position is added to the existing entry, and GoTo Sig
                        ' skips the append by jumping to the loop's Next.
                        Case 0, 1

                            If I.CargaIndex = 1 Then
                                vI = I.aValue
                            Else
                                vI = Lo(N1) / 2
                            End If
                            For I2 As Integer = 1 To Sp
                                If Tr(N1).i1(I2).a = vI Then
                                    Tr(N1).i1(I2).v += I.vValue
                                    GoTo Sig
                                End If
                            Next
                            Sp += 1
                            ReDim Preserve Tr(N1).i1(Sp)
                            Tr(N1).i1(Sp).a = vI
                            Tr(N1).i1(Sp).v = I.vValue

                        ' Distributed loads go into Sp1 as intervals a to b with intensity v.
                        ' Index 2 is the whole span, 3 is 0 to aValue, 4 is aValue over a length
                        ' bValue, and 5 is aValue to the end.
                        Case Else

                            Sp2 += 1
                            ReDim Preserve Sp1(Sp2)
                            Sp1(Sp2).v = I.vValue
                            Select Case I.CargaIndex
                                Case 2
                                    Sp1(Sp2).a = 0
                                    Sp1(Sp2).b = Lo(N1)
                                Case 3
                                    Sp1(Sp2).a = 0
                                    Sp1(Sp2).b = I.aValue
                                Case 4
                                    Sp1(Sp2).a = I.aValue
                                    Sp1(Sp2).b = I.aValue + I.bValue
                                Case 5
                                    Sp1(Sp2).a = I.aValue
                                    Sp1(Sp2).b = Lo(N1)
                            End Select

                    End Select

Sig:            Next

                ' A selection sort by position. vI starts at Lo + 1 so that any position within
                ' the span is smaller; SP3 ends on the nearest remaining entry, which is then
                ' swapped into slot I1.
                For I1 As Integer = 1 To Sp

                    vI = Lo(N1) + 1

                    For I2 As Integer = I1 To Sp
                        If vI > Tr(N1).i1(I2).a Then
                            vI = Tr(N1).i1(I2).a
                            SP3 = I2
                        End If
                    Next

                    v3 = Tr(N1).i1(SP3).v

                    Tr(N1).i1(SP3).a = Tr(N1).i1(I1).a
                    Tr(N1).i1(SP3).v = Tr(N1).i1(I1).v
                    Tr(N1).i1(I1).a = vI
                    Tr(N1).i1(I1).v = v3

                Next

                ' Collects the distinct interval ends into Sp2a, counting them in Sp.
                If Sp2 > 0 Then

                    ReDim Sp2a(1)
                    Sp2a(0) = Sp1(1).a
                    Sp2a(0) = Sp1(1).b
                    Sp = 1

                    For I1 As Integer = 1 To Sp2

                        B = False

                        For I2 As Integer = 0 To Sp - 1
                            If Sp1(I1).b = Sp2a(I2) Then
                                B = True
                            End If
                        Next

                        If B = False Then
                            ReDim Preserve Sp2a(Sp)
                            Sp2a(Sp) = Sp1(I1).b
                            Sp += 1
                        End If

                        B = False

                        For I2 As Integer = 0 To Sp - 1
                            If Sp1(I1).a = Sp2a(I2) Then
                                B = True
                            End If
                        Next

                        If B = False Then
                            ReDim Preserve Sp2a(Sp)
                            Sp2a(Sp) = Sp1(I1).a
                            Sp += 1
                        End If

                    Next

                    System.Array.Sort(Sp2a)

                    ' After the sort, Sp becomes the last index of Sp2a.
                    Sp -= 1

                    SP3 = Sp2
                    ' Splits every interval that crosses an inner breakpoint: the left part is
                    ' appended and the original keeps the right part, which later breakpoints can
                    ' split again. Because breakpoints are taken in ascending order, each piece
                    ' afterwards runs between two neighbouring breakpoints.
                    For I1 As Integer = 1 To Sp - 1
                        For I2 As Integer = 1 To Sp2
                            If Sp1(I2).a < Sp2a(I1) And Sp1(I2).b > Sp2a(I1) Then
                                SP3 += 1
                                ReDim Preserve Sp1(SP3)
                                Sp1(SP3).v = Sp1(I2).v
                                Sp1(SP3).a = Sp1(I2).a
                                Sp1(SP3).b = Sp2a(I1)
                                Sp1(I2).a = Sp2a(I1)
                            End If
                        Next
                    Next

                    Sp2 = 0
                    ReDim Sp4(0)

                    ' Makes one Sp4 piece for each breakpoint that some piece ends at, running
                    ' from the previous breakpoint with the summed intensity; gaps get no piece.
                    ' On Lo = 6, 2 t/m over 0 to 4 and 1 t/m over 2 to 6 give pieces 0-2 at 2, 2-4
                    ' at 3 and 4-6 at 1.
                    For I1 As Integer = 1 To Sp
                        B = False
                        For I2 As Integer = 1 To SP3
                            If Sp1(I2).b = Sp2a(I1) Then B = True
                        Next
                        If B = True Then

                            Sp2 += 1
                            ReDim Preserve Sp4(Sp2)
                            Sp4(Sp2).a = Sp2a(I1 - 1)
                            Sp4(Sp2).b = Sp2a(I1)

                            For I2 As Integer = 1 To SP3
                                If Sp1(I2).b = Sp2a(I1) Then Sp4(Sp2).v += Sp1(I2).v
                            Next

                        End If
                    Next

                    ' Joins touching Sp4 pieces of equal intensity into one Sp1 entry. I1 runs one
                    ' ahead of the Sp4 index, and Sig1 extends the current entry and steps I1 past
                    ' the absorbed piece. Pieces 0-2 at 2, 2-4 at 2 and 4-6 at 1 become 0-4 at 2
                    ' and 4-6 at 1.
                    Sp2 += 1
                    SP3 = 0
                    ReDim Sp1(0)

                    For I1 As Integer = 2 To Sp2
                        SP3 += 1
                        ReDim Preserve Sp1(SP3)

                        Sp1(SP3).a = Sp4(I1 - 1).a
                        Sp1(SP3).b = Sp4(I1 - 1).b
                        Sp1(SP3).v = Sp4(I1 - 1).v

                        If I1 = Sp2 Then Exit For
                        GoTo Sig2

Sig1:
                        Sp1(SP3).b = Sp4(I1).b

                        I1 += 1
                        If I1 = Sp2 Then Exit For

Sig2:
                        If Sp1(SP3).v = Sp4(I1).v And Sp1(SP3).b = Sp4(I1).a Then GoTo Sig1

                    Next

                    ' Files the merged entries: one covering the whole span goes to i2, one
                    ' starting at 0 goes to i3 (a is its end), one ending at Lo goes to i5 (a is
                    ' its start), and the rest go to i4. The entries do not overlap, so at most
                    ' one starts at 0 and one ends at Lo.
                    If Sp1(1).a = 0 And Sp1(1).b = Lo(N1) Then Tr(N1).i2.v = Sp1(1).v

                    Sp2 = 0

                    For I1 As Integer = 1 To SP3

                        If Sp1(I1).a = 0 And Sp1(I1).b < Lo(N1) Then
                            Tr(N1).i3.a = Sp1(I1).b
                            Tr(N1).i3.v = Sp1(I1).v
                        End If

                        If Sp1(I1).a > 0 And Sp1(I1).b = Lo(N1) Then
                            Tr(N1).i5.a = Sp1(I1).a
                            Tr(N1).i5.v = Sp1(I1).v
                        End If

                        If Sp1(I1).a > 0 And Sp1(I1).b < Lo(N1) Then

                            Sp2 += 1
                            ReDim Preserve Tr(N1).i4(Sp2)

                            Tr(N1).i4(Sp2).a = Sp1(I1).a
                            Tr(N1).i4(Sp2).b = Sp1(I1).b
                            Tr(N1).i4(Sp2).v = Sp1(I1).v

                        End If

                    Next

                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Builds Sp(n1) for each record as the sorted, distinct positions of its point loads and of
    ''' the ends of its partial distributed loads. Element 0 stays 0 from ReDim and takes part in
    ''' the duplicate checks, so an i3.a or i5.a left at 0 adds nothing.
    ''' </summary>
    Private Sub AddSubPoints()

        Dim v As Integer
        Dim b As Boolean

        For n1 As Integer = 0 To 11

            v = Tr(n1).i1.GetUpperBound(0)
            b = False

            If v > 0 Then 'puntos concentrados
                ' On the left overhang, a point load at 0 (the first after sorting) is left out;
                ' on the right overhang, a point load at Lo(11) (the last) is left out. In either
                ' case v drops by one.
                If n1 = 0 Then
                    If Tr(0).i1(1).a = 0 Then

                        v -= 1

                        ReDim Sp(0)(v)

                        For I2 As Integer = 1 To v
                            Sp(0)(I2) = Tr(0).i1(I2 + 1).a
                        Next

                        b = True

                    End If
                End If
                If n1 = 11 Then
                    If Tr(11).i1(v).a = Lo(11) Then

                        v -= 1

                        ReDim Sp(11)(v)

                        For I2 As Integer = 1 To v
                            Sp(11)(I2) = Tr(11).i1(I2).a
                        Next

                        b = True

                    End If
                End If
            End If

            If b = False Then

                ReDim Sp(n1)(v)

                For I2 As Integer = 1 To v
                    Sp(n1)(I2) = Tr(n1).i1(I2).a
                Next

            End If

            ' Each value is appended only if it is not already in the row.
            b = False
            For I2 As Integer = 0 To v
                If Tr(n1).i3.a = Sp(n1)(I2) Then b = True
            Next

            If Not b = True Then
                v += 1
                ReDim Preserve Sp(n1)(v)
                Sp(n1)(v) = Tr(n1).i3.a
            End If

            b = False
            For I2 As Integer = 0 To v
                If Tr(n1).i5.a = Sp(n1)(I2) Then b = True
            Next

            If Not b = True Then
                v += 1
                ReDim Preserve Sp(n1)(v)
                Sp(n1)(v) = Tr(n1).i5.a
            End If

            'Cargas uniformemente distribuidas

            For I1 As Integer = 1 To Tr(n1).i4.GetUpperBound(0)

                b = False
                For I2 As Integer = 0 To v
                    If Tr(n1).i4(I1).a = Sp(n1)(I2) Then b = True
                Next

                If Not b = True Then
                    v += 1
                    ReDim Preserve Sp(n1)(v)
                    Sp(n1)(v) = Tr(n1).i4(I1).a
                End If

                b = False
                For I2 As Integer = 0 To v
                    If Tr(n1).i4(I1).b = Sp(n1)(I2) Then b = True
                Next

                If Not b = True Then
                    v += 1
                    ReDim Preserve Sp(n1)(v)
                    Sp(n1)(v) = Tr(n1).i4(I1).b
                End If

            Next

            ' Sorts the whole row ascending, element 0 included.
            System.Array.Sort(Sp(n1))
            v = 0

        Next

    End Sub

#End Region

#Region " MixedControls_KeyPress "

    ''' <summary>
    ''' Filters typing in the two scale boxes. Enter commits as if the box had lost focus, backspace
    ''' passes, and anything other than digits, comma or point is dropped with a beep.
    ''' </summary>
    Private Sub MixedControls_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox1.KeyPress

        If e.KeyChar = Chr(13) Then
            e.Handled = True
            ' After rounding and rescaling, focus moves to BtnAtras. That focus change raises
            ' Leave as well, so the rounding and rescale run a second time.
            MixedControls_Leave(sender, e)
            BtnAtras.Focus()
            Exit Sub
        End If

        If e.KeyChar = Chr(8) Then Exit Sub

        If InStr(("0123456789,."), e.KeyChar) = 0 Then
            e.Handled = True
            Beep()
        End If

        ' A typed point is changed to a comma, so both keys enter the same decimal separator.
        If CStr(e.KeyChar) = "." Then
            ' The comma is still refused below when the box already holds one.
            e.KeyChar = ","c
        End If

        If CStr(e.KeyChar) = "," And InStr(sender.text, ",") > 0 Then
            e.Handled = True
            Beep()
        End If

    End Sub

#End Region

#Region " MixedControls_Leave "

    Private Sub MixedControls_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave, TextBox1.Leave

        ' Redondear receives the box itself, and Escale then redraws using the new value.
        Redondear(sender)
        Escale()

    End Sub

#End Region

#Region " Button2_Click "

    ''' <summary>
    ''' Exports the drawings as images. The settings file's first line is written back unchanged,
    ''' and its second line is the folder the dialog opens in, replaced after saving by the folder
    ''' just used.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim SaveFileDialog As New SaveFileDialog
        Dim SR As New StreamReader(SettingsFile)
        Dim SF As String = SR.ReadLine()

        With SaveFileDialog
            .InitialDirectory = SR.ReadLine()
            .Filter = "Archivos de mapa de bits (*.BMP)|*.bmp|Gráficos de red portátiles (*.PNG)|*.png|Formato de intercambio de gráficos (*.GIF)|*.gif|Grupo conjunto de expertos en fotografía (*.JPEG)|*.jpeg|Formato de archivo de imágenes con etiquetas (*.TIFF)|*.tiff|Todos los archivos (*.*)|*.*"
            .FilterIndex = 1
            .DefaultExt = "bmp"
            .AddExtension = True
            ' The default name is Form1's title without its first 13 characters.
            .FileName = Microsoft.VisualBasic.Right(Form1.DefInstance.Text, Len(Form1.DefInstance.Text) - 13)
        End With

        SR.Close()

        If SaveFileDialog.ShowDialog() = DialogResult.OK Then

            Dim IF1 As System.Drawing.Imaging.ImageFormat

            Select Case SaveFileDialog.FilterIndex
                ' The "All files" choice (index 6) saves as BMP.
                Case 1, 6
                    IF1 = System.Drawing.Imaging.ImageFormat.Bmp
                Case 2
                    IF1 = System.Drawing.Imaging.ImageFormat.Png
                Case 3
                    IF1 = System.Drawing.Imaging.ImageFormat.Gif
                Case 4
                    IF1 = System.Drawing.Imaging.ImageFormat.Jpeg
                Case 5
                    IF1 = System.Drawing.Imaging.ImageFormat.Tiff
            End Select

            Dim SA As String = SaveFileDialog.FileName
            ' Cuts off as many characters as the format name plus one for the dot. So "beam.png"
            ' with PNG becomes "beam", and the files are saved as beam_1.Png and, with several
            ' spans, beam_2.Png.
            SA = Microsoft.VisualBasic.Left(SA, Len(SA) - Len(IF1.ToString()) - 1)

            Dim B As Bitmap = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            Dim G As System.Drawing.Graphics = Graphics.FromImage(B)
            ' Fills the background white first, so any area the picture leaves undrawn comes out
            ' white.
            G.FillRectangle(WhiteBrush, New RectangleF(0, 0, B.Width, B.Height))
            G.DrawImage(PictureBox1.Image, 0, 0)
            B.Save(SA & "_1." & IF1.ToString(), IF1)
            G.Dispose() : B.Dispose()

            If Tramos > 1 Then

                ' The second image gets a 6-pixel margin on each side.
                B = New Bitmap(PictureBox2.Width + 12, PictureBox2.Height)
                G = Graphics.FromImage(B)
                G.FillRectangle(WhiteBrush, New RectangleF(0, 0, B.Width, B.Height))
                G.DrawImage(PictureBox2.Image, 6, 0)
                B.Save(SA & "_2." & IF1.ToString(), IF1)
                G.Dispose() : B.Dispose()

            End If

            SA = SaveFileDialog.FileName
            Dim A As String

            ' Trims characters until the name ends in a directory separator, leaving the folder
            ' with its trailing separator.
            While Not A = IO.Path.DirectorySeparatorChar
                SA = Microsoft.VisualBasic.Left(SA, Len(SA) - 1)
                A = Microsoft.VisualBasic.Right(SA, 1)
            End While

            Dim SW As New StreamWriter(SettingsFile)

            ' Try/Finally closes the writer even if the write fails.
            Try
                SW.Write(SF & ControlChars.CrLf & SA)
            Finally
                SW.Close()
            End Try

        End If

    End Sub

#End Region

#Region " BtnAtras_Click "

    Private Sub BtnAtras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAtras.Click
        ' Closes only this window.
        Close()
    End Sub

#End Region

#Region " BtnCerrar_Click "

    ''' <summary>
    ''' End stops the whole application at once, not just this form.
    ''' </summary>
    Private Sub BtnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCerrar.Click
        End
    End Sub

#End Region

#Region " BtnResumen_Click "

    Private Sub BtnResumen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnResumen.Click
        ' Each click opens another non-modal Form3.
        Dim F As New Form3
        F.Show()
    End Sub

#End Region

End Class
