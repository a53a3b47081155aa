''' <summary>
''' Builds small beams in the main window, presses Siguiente through the Results helper and checks
''' the results window: reactions R, moments Mn and final moments MnF, the drawn diagrams and
''' tables, the summary window and saving the diagrams as images. Checks run inside the Results
''' callback because the results window is only up while the Siguiente click is handled, and Results
''' presses Atras afterwards. UniformBeam, PointLoadBeam and CantileverBeam set up the beams most
''' tests share.
''' </summary>
Public Class ResultsTests
    Inherits FormTest

    ''' <summary>Spans of the given lengths, each with a uniform load of q t/m.</summary>
    Private Sub UniformBeam(q As String, ParamArray lengths() As Decimal)
        SetSpans(lengths.Length, lengths)
        For i As Integer = 0 To lengths.Length - 1
            f.ListBox1.SelectedIndex = i
            ' Distributed load type 2 goes on each span in turn; TextBox4 then takes its
            ' intensity.
            AddLoad(2)
            Edit(f.TextBox4, q)
        Next
    End Sub

    ''' <summary>Two 6 m spans with 10 t at 2 m on the first.</summary>
    Private Sub PointLoadBeam()
        SetSpans(2, 6D, 6D)
        f.ListBox1.SelectedIndex = 0
        AddLoad(1)
        Edit(f.TextBox4, "10")
        Edit(f.TextBox5, "2")
    End Sub

    <Fact>
    Public Sub OneSpanSharesThePointLoadByTheLeverRule()
        SetSpans(1, 6D)
        AddLoad(1)
        Edit(f.TextBox4, "10")
        Edit(f.TextBox5, "2")
        Results(Sub(w)
                    Assert.False(w.tA.Visible)
                    ' Lever rule: 10·4/6 = 6.667 at the left support and 10·2/6 = 3.333 at the
                    ' right; the distribution table tA stays hidden for one span.
                    Assert.Equal({6.667D, 3.333D}, {R(1), R(11)})
                End Sub)
    End Sub

    <Fact>
    Public Sub TwoSpansGiveTheSupportMomentAndTheReactions()
        PointLoadBeam()
        Results(Sub(w)
                    ' -8.889 is the fixed-end moment P·a·b²/L² = 10·2·4²/6², and the final moment
                    ' at the middle support is half of it.
                    Assert.Equal(-8.889D, Mn(2))
                    Assert.Equal(-4.444D, MnF(0))
                    ' Reactions follow that moment: 6.667 − 4.444/6 = 5.926 at the left, 3.333 +
                    ' 0.741 + 0.741 = 4.815 in the middle, −0.741 at the right.
                    Assert.Equal({5.926D, 4.815D, -0.741D}, {R(1), R(11) + R(2), R(12)})
                End Sub)
    End Sub

    <Fact>
    Public Sub ABalancedSupportStillGetsItsFinalMoment()
        PointLoadBeam()
        Results(Sub(w) Assert.Equal(-4.444D, MnF(0)))
        f.Button2.PerformClick()
        UniformBeam("1", 4D, 4D)
        Results(Sub(w)
                    ' Equal spans with equal loads balance at the middle support, yet its final
                    ' moment is still qL²/8 = 1·16/8 = 2; the ends get 2 − 2/4 = 1.5 and the
                    ' middle 5.
                    Assert.Equal(-2D, MnF(0))
                    Assert.Equal({1.5D, 5D, 1.5D}, {R(1), R(11) + R(2), R(12)})
                End Sub)
    End Sub

    <Fact>
    Public Sub ThreeSpansBalanceUntilTheCarryOversDieOut()
        UniformBeam("2", 5D, 5D, 5D)
        Results(Sub(w)
                    ' Ranges allow for the distribution stopping once carry-overs are small; exact
                    ' values are 0.1·q·L² = 5 and reactions 0.4·qL = 4 and 1.1·qL = 11.
                    Assert.InRange(MnF(0), -5.01D, -4.99D)
                    Assert.InRange(MnF(1), -5.01D, -4.99D)
                    EachPaints(Tables(w))
                    Assert.Equal({4D, 11D, 11D, 4D}, {Math.Round(R(1), 1), Math.Round(R(11) + R(2), 1), Math.Round(R(12) + R(3), 1), Math.Round(R(13), 1)})
                End Sub)
    End Sub

    ''' <summary>Two 4 m spans without loads, a 2 m left cantilever with 1 t/m and a 1 m right one with 2 t/m.</summary>
    Private Sub CantileverBeam()
        SetSpans(2, 4D, 4D)
        f.CheckBox1.Checked = True
        f.TextBox2.Text = ""
        Type(f.TextBox2, "2" & vbCr, AddressOf f.MixedControls1_KeyPress)
        AddLoad(2)
        Edit(f.TextBox4, "1")
        f.CheckBox2.Checked = True
        ' The right cantilever keeps its 1 m length and the load its starting 2 t/m.
        AddLoad(2)
    End Sub

    <Fact>
    Public Sub TheDiagramIsDrawnAtTheTypedScales()
        PointLoadBeam()
        Results(Sub(w)
                    Assert.Equal(10 + 237 - 10 + 227 + 107, w.PictureBox1.Image.Width)
                    Assert.Equal(Color.Red.ToArgb(), CType(w.PictureBox1.Image, Bitmap).GetPixel(86, 333).ToArgb())
                    Assert.Equal(0, Ink(w.PictureBox1.Image, 446, 461, 390, 408))
                    w.TextBox1.Text = ""
                    Type(w.TextBox1, "0.5" & vbCr, Sub(s, e) Raise(w, "MixedControls_KeyPress", s, e))
                    Assert.Equal("0,50", w.TextBox1.Text)
                    ' Changing the scale in TextBox1 to 0.5 narrows the image and moves the red
                    ' pixel left.
                    Assert.Equal(10 + 113 + 113 + 107, w.PictureBox1.Image.Width)
                    Assert.Equal(Color.Red.ToArgb(), CType(w.PictureBox1.Image, Bitmap).GetPixel(48, 333).ToArgb())
                End Sub)
        ' After Atras the results window is hidden.
        Assert.False(FormResultados.Visible)
    End Sub

    <Fact>
    Public Sub FixedEndMomentsHaveOneRowPerLoadWithItsName()
        PointLoadBeam()
        Results(Sub(w)
                    ' The unloaded second span has a zero fixed-end moment.
                    Assert.Equal({-8.889D, 0D}, {Mn(2), Mn(3)})
                    Assert.Equal((21 + 41 + 25 + 8) + (21 + 25 + 8), w.PictureBox2.Image.Height)
                    ' The name column must hold some dark pixels.
                    Assert.True(Ink(w.PictureBox2.Image, 8, 30, 33, 50) > 5, "no load name in the name column")
                End Sub)
    End Sub

    <Fact>
    Public Sub CantileversLoadTheEndSupports()
        CantileverBeam()
        Results(Sub(w)
                    ' Cantilever moments qL²/2: 1·2²/2 = 2 on the left, 2·1²/2 = 1 on the right.
                    Assert.Equal({-2D, 1D}, {Mn(0), Mn(21)})
                    Assert.InRange(MnF(0), 0.74D, 0.76D)
                    Assert.InRange(R(0) + R(1), 2.68D, 2.695D)
                    Assert.InRange(R(11) + R(2), -1.135D, -1.115D)
                    Assert.InRange(R(12) + R(21), 2.43D, 2.445D)
                    EachPaints(Tables(w))
                End Sub)
    End Sub

    <Fact>
    Public Sub ResumenListsMomentsAndReactionsOfTheBeamJustCalculated()
        CantileverBeam()
        Dim moments As String = ""
        Results(Sub(w)
                    ' The right cantilever's reaction is its whole load, 2·1 = 2.
                    Assert.Equal(2D, R(21))
                    w.BtnResumen.PerformClick()
                    Dim s As Form3 = Application.OpenForms.OfType(Of Form3)().Single()
                    moments = s.TextBox1.Text
                    s.Close()
                End Sub)
        Assert.StartsWith("MA(-) = -2,000" & vbCrLf & "MB(-) = 0,750" & vbCrLf & "MC(-) = -1,000" & vbCrLf, moments)
        f.Button2.PerformClick()
        ' One span with a loaded left cantilever: its 2 t and moment 1·2²/2 = 2 give RB = −2/4 =
        ' −0.5 and RA = 2 + 0.5 = 2.5, and the summary lists only those.
        SetSpans(1, 4D)
        f.CheckBox1.Checked = True
        f.TextBox2.Text = ""
        Type(f.TextBox2, "2" & vbCr, AddressOf f.MixedControls1_KeyPress)
        AddLoad(2)
        Edit(f.TextBox4, "1")
        Dim summary As String = "", copied As String = "", open As Boolean = True
        Results(Sub(w)
                    w.BtnResumen.PerformClick()
                    Dim s As Form3 = Application.OpenForms.OfType(Of Form3)().Single()
                    summary = s.TextBox1.Text
                    ' Button1 copies the summary to the clipboard and Button2 closes the window.
                    s.Button1.PerformClick()
                    copied = Clipboard.GetText()
                    s.Button2.PerformClick()
                    open = Application.OpenForms.OfType(Of Form3)().Any()
                End Sub)
        Assert.Equal("RA = 2,5 tm" & vbCrLf & "RB = -0,500 tm" & vbCrLf, summary)
        Assert.Equal(summary, copied)
        Assert.False(open)
    End Sub

    ''' <summary>The divider line, the distribution and reaction tables and each of their cells.</summary>
    Private Shared Function Tables(w As Form2) As Control()
        Return New Control() {w.DividerLine1, w.tA, w.tB}.Concat(w.tA.Controls.Cast(Of Control)).Concat(w.tB.Controls.Cast(Of Control)).ToArray()
    End Function

    ''' <summary>Dark or coloured pixels of a diagram between columns x1 to x2 and rows y1 to y2.</summary>
    Private Shared Function Ink(image As Image, x1 As Integer, x2 As Integer, y1 As Integer, y2 As Integer) As Integer
        Dim bm As Bitmap = CType(image, Bitmap)
        For x As Integer = x1 To x2
            For y As Integer = y1 To y2
                ' A pixel counts when drawn with red below 100, so red diagram lines are not
                ' counted.
                If bm.GetPixel(x, y).A > 0 And bm.GetPixel(x, y).R < 100 Then Ink += 1
            Next
        Next
    End Function

    <Fact>
    Public Sub GuardarComoSavesBothDiagrams()
        Dim folder As String = NewFolder()
        PointLoadBeam()
        Results(Sub(w)
                    AnswerFileDialog(IO.Path.Combine(folder, "diag"))
                    w.Button2.PerformClick()
                    ' The diagrams go to the base name plus _1 and _2 with a .Bmp extension.
                    Assert.Equal(w.PictureBox1.Image.Size, Image.FromFile(IO.Path.Combine(folder, "diag_1.Bmp")).Size)
                    Assert.Equal(w.PictureBox2.Width + 12, Image.FromFile(IO.Path.Combine(folder, "diag_2.Bmp")).Width)
                    ' Mono's file dialog makes thumbnails of the images it lists and fails or hangs if it closes first, so no
                    ' later dialog may open where images lie.
                    IO.Directory.Delete(folder, True) : IO.Directory.CreateDirectory(folder)
                    ' With the all-files filter the _1 image still gets its .Bmp name.
                    AnswerFileDialog(IO.Path.Combine(folder, "todos"), "Todos los archivos (*.*)")
                    w.Button2.PerformClick()
                    Assert.Equal(w.PictureBox1.Image.Size, Image.FromFile(IO.Path.Combine(folder, "todos_1.Bmp")).Size)
                End Sub)
        ' The second settings line keeps the diagrams' folder, apart from the beam folder in the
        ' first.
        Assert.Equal(folder & IO.Path.DirectorySeparatorChar, IO.File.ReadAllLines(SettingsFile)(1))
        IO.Directory.Delete(folder, True) : IO.Directory.CreateDirectory(folder)
    End Sub

End Class
