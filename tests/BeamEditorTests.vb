''' <summary>
''' Drives the main beam window Form1 the way a user does, through the FormTest helpers, and checks
''' what each editing action leaves behind: the span list text, which Tabla1 panels show, the loads'
''' names and positions, and the text Guardar writes and Abrir reads back. Tabla1.Controls(0) holds
''' the left cantilever, Controls(1) to Controls(10) the spans and Controls(11) the right
''' cantilever, with each length in Lo at the same index. SetSpans leaves the last span it set
''' selected, and AddLoad puts the new load on whichever span or cantilever is selected, so the
''' selections made before each AddLoad decide where loads land.
''' </summary>
Public Class BeamEditorTests
    Inherits FormTest

    <Fact>
    Public Sub SpanCountRebuildsTheListAndTheTable()
        ' Index 3 of the span-count box means four spans, each starting at 1 m.
        f.ComboBox1.SelectedIndex = 3
        Assert.Equal(4, Tramos)
        Assert.Equal({"1 =  1 m.", "2 =  1 m.", "3 =  1 m.", "4 =  1 m."}, f.ListBox1.Items.Cast(Of String)())
        ' With four spans only panels 1 to 4 show.
        Assert.True(f.Tabla1.Controls(4).Visible)
        Assert.False(f.Tabla1.Controls(5).Visible)
    End Sub

    <Fact>
    Public Sub SpanLengthIsTypedWithADotAndKeepsTheLoadsInside()
        ' Only the first span gets 5 m; the second keeps its 1 m.
        SetSpans(2, 5D)
        f.ListBox1.SelectedIndex = 0
        ' Type 1 is a point load, since AddLoad sends types below 2 to the point toolbar button.
        AddLoad(1)
        Dim load As Item = CType(f.Tabla1.Controls(1).Controls(0), Item)
        Assert.Equal(2D, load.aValue)
        f.ListBox1.SelectedIndex = 0
        ' Enter on a list entry opens its length for typing, and the entry shows dots meanwhile.
        Raise(f, "ListBox1_KeyDown", f.ListBox1, New KeyEventArgs(Keys.Enter))
        Assert.Equal("1 = .....", f.ListBox1.Items(0))
        f.TextBox1.Text = ""
        ' The length is typed with a dot and committed by the carriage return, then listed with
        ' two decimals and a comma.
        Type(f.TextBox1, "1.5" & vbCr, AddressOf f.MixedControls1_KeyPress)
        Assert.Equal(1.5D, Lo(1))
        Assert.Equal("1 =  1,50 m.", f.ListBox1.Items(0))
        ' Shrinking the span to 1.5 m pulls the load in so that a + b equals the span and b keeps
        ' at least 0.01.
        Assert.Equal(1.5D, load.aValue + load.bValue)
        Assert.True(load.bValue >= 0.01D)
    End Sub

    <Fact>
    Public Sub EscapeRestoresTheLength()
        SetSpans(1, 3D)
        ' Double-click opens the same length edit; Chr(27) is Escape, which drops the typed 7
        ' before Leave closes the box.
        Raise(f, "ListBox1_DoubleClick")
        Type(f.TextBox1, "7", AddressOf f.MixedControls1_KeyPress)
        Type(f.TextBox1, Chr(27), AddressOf f.MixedControls1_KeyPress)
        Raise(f, "MixedControls1_Leave", f.TextBox1)
        Assert.Equal(3D, Lo(1))
        Assert.Equal("1 =  3,00 m.", f.ListBox1.Items(0))
    End Sub

    <Fact>
    Public Sub InsertedSpanTakesLaterLoadsDown()
        SetSpans(3, 4D, 5D, 6D)
        f.ListBox1.SelectedIndex = 1
        ' The load goes on the second span before the first span is selected for the insert.
        AddLoad(0)
        f.ListBox1.SelectedIndex = 0
        ' Button1 inserts a 1 m span after the selected first span, so the old spans 2 and 3
        ' become 3 and 4 and the load moves from panel 2 to panel 3.
        f.Button1.PerformClick()
        Assert.Equal(4, Tramos)
        Assert.Equal({4D, 1D, 5D, 6D}, {Lo(1), Lo(2), Lo(3), Lo(4)})
        Assert.Equal("", Names(2))
        Assert.Equal("P1", Names(3))
    End Sub

    <Fact>
    Public Sub DeletedSpanTakesLaterLoadsUpAndRenumbersThem()
        SetSpans(3, 4D, 5D, 6D)
        f.ListBox1.SelectedIndex = 0
        ' The first span gets a point and a distributed load, the second a point load, the third a
        ' distributed one.
        AddLoad(0)
        AddLoad(2)
        f.ListBox1.SelectedIndex = 1
        AddLoad(1)
        f.ListBox1.SelectedIndex = 2
        AddLoad(3)
        f.ListBox1.SelectedIndex = 0
        ' Delete on the list removes the first span with both its loads, and the remaining P and Q
        ' names restart from 1.
        Raise(f, "ListBox1_KeyDown", f.ListBox1, New KeyEventArgs(Keys.Delete))
        Assert.Equal(2, Tramos)
        Assert.Equal({5D, 6D}, {Lo(1), Lo(2)})
        Assert.Equal("P1", Names(1))
        Assert.Equal("Q1", Names(2))
    End Sub

    <Fact>
    Public Sub DeletingASpanOfTenLeavesTheRightCantilever()
        f.ComboBox1.SelectedIndex = 9
        f.CheckBox2.Checked = True
        ' Checking CheckBox2 shows the right cantilever, so this load lands in its panel 11.
        AddLoad(0)
        f.ListBox1.SelectedIndex = 0
        ' Button6 deletes the first span; the right cantilever's load stays in panel 11 whatever
        ' the span count.
        f.Button6.PerformClick()
        Assert.Equal(9, Tramos)
        Assert.Equal("P1", Names(11))
        Assert.Equal("", Names(9))
    End Sub

    <Fact>
    Public Sub DeletingASpanWhileACantileverIsSelectedKeepsTheCantileversLoads()
        Open("1P11a0,5t4P11a1t5Q22t3P01")
        f.ListBox1.SelectedIndex = 1
        ' The list still points at the second span while the click makes the left cantilever the
        ' selected group.
        Mouse(f.Tabla1.Pti)
        f.Button6.PerformClick()
        Assert.Equal("P3", Names(2))
        ' The expected text is the opened one without its t5Q22 part, so only the deleted span and
        ' its load go.
        Assert.Equal("1P11a0,5t4P11a1t3P01", Saved())
    End Sub

    <Fact>
    Public Sub CantileversShowTheirGroupsAndTakeTheirLengths()
        ' Checking CheckBox1 turns on the left cantilever: its length box, its panel Pti and the
        ' selection.
        f.CheckBox1.Checked = True
        Assert.True(f.TextBox2.Enabled And f.Tabla1.Pti.Visible)
        Assert.Same(f.Tabla1.Pti, SelTramo)
        f.TextBox2.Text = ""
        Type(f.TextBox2, "1.25" & vbCr, AddressOf f.MixedControls1_KeyPress)
        Assert.Equal(1.25D, Lo(0))
        AddLoad(0)
        f.CheckBox2.Checked = True
        Assert.True(f.Tabla1.Ptd.Visible)
        ' Unchecking empties the cantilever's panel, not just hides it, and the selection falls
        ' back to Pt0.
        f.CheckBox1.Checked = False
        Assert.False(f.TextBox2.Enabled Or f.Tabla1.Pti.Visible)
        Assert.Equal(0, f.Tabla1.Pti.Controls.Count)
        Assert.Same(f.Tabla1.Pt0, SelTramo)
    End Sub

    <Fact>
    Public Sub ACantileverLengthKeepsThatCantileversLoadsInside()
        Open("2P11a1,5t4v3P11a2,5")
        f.TextBox2.Text = ""
        Type(f.TextBox2, "1" & vbCr, AddressOf f.MixedControls1_KeyPress)
        f.TextBox3.Text = ""
        Type(f.TextBox3, "1.2" & vbCr, AddressOf f.MixedControls1_KeyPress)
        ' The expected text has each cantilever load pulled inside its new length: 0,99 on the 1 m
        ' left one, 1,20 on the 1.2 m right one.
        Assert.Equal("1,00P11a0,99t4v1,20P11a1,20", Saved())
    End Sub

    <Fact>
    Public Sub LoadsAreNamedInBeamOrderAndDistributedOnesGoFirst()
        SetSpans(2, 5D, 7D)
        f.ListBox1.SelectedIndex = 1
        AddLoad(1)
        AddLoad(4)
        f.ListBox1.SelectedIndex = 0
        AddLoad(0)
        AddLoad(5)
        AddLoad(2)
        AddLoad(3)
        ' Names follow beam order, not the order of adding: P and Q numbers count along the beam,
        ' and within a span distributed loads (types 2 to 5) come before point loads.
        Assert.Equal("Q1 Q2 Q3 P1", Names(1))
        Assert.Equal("Q4 P2", Names(2))
        ' Four loads in 50-pixel rows make the panel 200 high.
        Assert.Equal(200, f.Tabla1.Pt0.Height)
        Assert.Equal(New Rectangle(59, 50, 305, 50), f.Tabla1.Pt0.Controls(1).Bounds)
        Dim q4 As Item = CType(f.Tabla1.Pt1.Controls(0), Item)
        ' On the 7 m span a, b and c come out as 2, 2.33 and 2.67, which sum to the span.
        Assert.Equal({4, 2D, 2D, 2.33D, 2.67D}, {q4.CargaIndex, q4.vValue, q4.aValue, q4.bValue, q4.cValue})
        ' The last load added, type 3, stays selected though sorting put it third, ahead of P1.
        Assert.Same(f.Tabla1.Pt0.Controls(2), SelItem)
    End Sub

    <Fact>
    Public Sub ClickingSelectsALoadOrASpan()
        SetSpans(2, 5D, 7D)
        ' SetSpans left the second span selected, so both loads go on Pt1.
        AddLoad(0)
        AddLoad(1)
        Dim first As Item = CType(f.Tabla1.Pt1.Controls(0), Item)
        Mouse(first)
        Assert.Same(first, SelItem)
        Assert.Equal(HighlightColor, first.BackColor)
        EachPaints(first, f.Tabla1.Pt1, f.DividerLine1)
        ' Clicking a span panel selects it and its list entry and clears the load's highlight.
        Mouse(f.Tabla1.Pt0)
        Assert.Same(f.Tabla1.Pt0, SelTramo)
        Assert.Equal(0, f.ListBox1.SelectedIndex)
        Assert.Equal(WindowColor, first.BackColor)
    End Sub

    <Fact>
    Public Sub ValueBoxesRoundAndCorrectWhatIsTyped()
        SetSpans(1, 5D)
        AddLoad(1)
        Dim load As Item = SelItem
        ' Hovering a value box gives it a border; moving over the load takes it away.
        Raise(f, "MixedControls2_MouseMove", f.TextBox5, New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        Assert.Equal(BorderStyle.FixedSingle, f.TextBox5.BorderStyle)
        Mouse(load, "Move")
        Assert.Equal(BorderStyle.None, f.TextBox5.BorderStyle)
        Raise(f, "MixedControls2_Enter", f.TextBox4)
        Assert.Equal("2", f.TextBox4.Text)
        ' While editing, a typed dot becomes a comma, appended to the shown 2.
        Type(f.TextBox4, "2.5", AddressOf f.MixedControls2_KeyPress)
        Assert.Equal("22,5", f.TextBox4.Text)
        f.TextBox4.Text = ""
        ' An empty box committed with Enter stores 0.003 and shows it with its unit.
        Type(f.TextBox4, vbCr, AddressOf f.MixedControls2_KeyPress)
        Assert.Equal(0.003D, load.vValue)
        Assert.Equal("0,003 t/m", f.TextBox4.Text)
        ' A 9 m offset on a 5 m span is cut to 4.99 with b = 0.01; an empty TextBox6 then changes
        ' nothing.
        Edit(f.TextBox5, "9")
        Assert.Equal({4.99D, 0.01D}, {load.aValue, load.bValue})
        Edit(f.TextBox6, "")
        Assert.Equal({4.99D, 0.01D}, {load.aValue, load.bValue})
        Raise(f, "MixedControls2_Enter", f.TextBox5)
        Type(f.TextBox5, "7" & Chr(27), AddressOf f.MixedControls2_KeyPress)
        Assert.Equal(4.99D, load.aValue)
        AddLoad(4)
        Edit(f.TextBox7, "4")
        ' After each edit of the distributed load, a, b and c sum to the 5 m span with none below
        ' 0.01: 0.01 + 0.01 + 4.98, then 4.98 + 0.01 + 0.01.
        Assert.Equal({0.01D, 0.01D, 4.98D}, {SelItem.aValue, SelItem.bValue, SelItem.cValue})
        Edit(f.TextBox5, "9")
        Edit(f.TextBox4, "3")
        Assert.Equal({4.98D, 0.01D, 0.01D, 3D}, {SelItem.aValue, SelItem.bValue, SelItem.cValue, SelItem.vValue})
    End Sub

    <Fact>
    Public Sub DeletingALoadRenumbersTheOthers()
        SetSpans(2, 5D, 7D)
        AddLoad(0)
        AddLoad(1)
        f.ListBox1.SelectedIndex = 0
        AddLoad(0)
        ' The first span's only load is P1; deleting it with Button7 renames the second span's P2
        ' and P3 to P1 and P2.
        SelectItem(CType(f.Tabla1.Pt0.Controls(0), Item))
        f.Button7.PerformClick()
        Assert.Equal("", Names(1))
        Assert.Equal("P1 P2", Names(2))
    End Sub

    <Fact>
    Public Sub NuevoStartsANewBeam()
        SetSpans(3, 4D, 5D, 6D)
        f.CheckBox1.Checked = True
        AddLoad(2)
        ' The title is set first so the assert shows Button2 rewrites it.
        f.Text = "CrossMaker - viga"
        f.Button2.PerformClick()
        Assert.Equal(1, Tramos)
        Assert.Equal(1D, Lo(1))
        Assert.False(f.CheckBox1.Checked)
        Assert.Equal(0, f.Tabla1.Pti.Controls.Count)
        Assert.Equal("CrossMaker - Nuevo 1", f.Text)
    End Sub

    <Fact>
    Public Sub TheTableScrollsWhenTheLoadsOutgrowIt()
        SetSpans(1, 5D)
        AddLoad(0)
        ' One load fits without scrolling; six do not.
        Assert.False(f.VScrollBar1.Enabled)
        For i As Integer = 1 To 5
            AddLoad(1)
        Next
        Assert.True(f.VScrollBar1.Enabled)
        f.VScrollBar1.Value = 50
        Raise(f, "VScrollBar1_Scroll", f.VScrollBar1, New ScrollEventArgs(ScrollEventType.ThumbPosition, 50))
        ' Scrolling to 50 moves the table up by 50 pixels.
        Assert.Equal(-50, f.Tabla1.Top)
    End Sub

    <Fact>
    Public Sub GuardarWritesTheBeamAndRemembersTheFolder()
        Dim folder As String = NewFolder()
        SetSpans(2, 4.5D, 6D)
        AddLoad(1)
        AnswerFileDialog(IO.Path.Combine(folder, "viga.txt"))
        f.Button4.PerformClick()
        ' Lengths are written with two decimals and a comma.
        Assert.Equal("t4,50t6,00P12a2,40", IO.File.ReadAllText(IO.Path.Combine(folder, "viga.txt")))
        Assert.Equal("CrossMaker - viga", f.Text)
        ' The first settings line keeps the beam folder with a trailing separator.
        Assert.Equal(folder & IO.Path.DirectorySeparatorChar, IO.File.ReadAllLines(SettingsFile)(0))
    End Sub

    <Fact>
    Public Sub AbrirGivesBackTheSavedBeam()
        Dim file As String = IO.Path.Combine(NewFolder(), "puente.txt")
        ' Loads go on the left cantilever, both spans and the right cantilever so the round trip
        ' covers every group.
        f.CheckBox1.Checked = True
        AddLoad(1)
        AddLoad(2)
        SetSpans(2, 5D, 6D)
        f.ListBox1.SelectedIndex = 0
        AddLoad(0)
        AddLoad(3)
        AddLoad(4)
        f.ListBox1.SelectedIndex = 1
        AddLoad(5)
        AddLoad(1)
        f.CheckBox2.Checked = True
        AddLoad(0)
        AddLoad(4)
        Dim saved As String = Beam()
        AnswerFileDialog(file)
        f.Button4.PerformClick()
        f.Button2.PerformClick()
        ' Button2 must change the snapshot, so the later match shows Abrir restored it.
        Assert.NotEqual(saved, Beam())
        AnswerFileDialog(file)
        f.Button3.PerformClick()
        Assert.Equal(saved, Beam())
        Assert.Equal("CrossMaker - puente", f.Text)
    End Sub

    ''' <summary>Lengths, cantilevers and loads of the beam in the main window, as text.</summary>
    Private Function Beam() As String
        ' Span count and both cantilever switches come first, then one line per panel with its
        ' length and each load's name, type and values.
        Dim s As String = Tramos & " " & VIzquierdo & " " & VDerecho
        ' All twelve panels are read, hidden ones included, so leftover lengths or loads in unused
        ' panels also make two snapshots differ.
        For g As Integer = 0 To 11
            s &= vbLf & Lo(g) & ":"
            For Each i As Item In f.Tabla1.Controls(g).Controls
                s &= " " & i.Name & "/" & i.CargaIndex & "/" & i.vValue & "/" & i.aValue & "/" & i.bValue & "/" & i.cValue
            Next
        Next
        Return s
    End Function

End Class
