' Holds the shared state and routines of a load editor: segment lengths, the selected segment
' group and load item, and four shared text boxes that move into whichever item is selected to
' show and edit its v, a, b and c values. Editing follows a fixed cycle: SelectTramo picks a group
' and calls SelectItem, EnterTextBox strips the unit and switches a box to edit style, and
' LeaveTextBoxHS rounds the entry, stores it, rebalances the item's distances against the segment
' length in Lo and restores the display layout. Cargar rebuilds segment lengths and load items
' from an encoded string, sharing a character cursor and name counters with Cargar_items. Main
' applies shared string alignment and makes sure the settings file exists before running Form1.
Option Explicit On
Module Module1
    Public SelTramo As Group
    Public SelItem As Item
    ''' <summary>
    ''' Text of the box being edited, right after EnterTextBox strips its unit suffix.
    ''' </summary>
    Public TextEsc As String
    ''' <summary>
    ''' Shared editors for an item's v (t/m) and a, b, c (m) values; SelectItem reparents all four
    ''' into the selected item, so only one item shows them at a time.
    ''' </summary>
    Public TextBoxHS1, TextBoxHS2, TextBoxHS3, TextBoxHS4 As TextBox
    ''' <summary>
    ''' Box currently in edit mode, or Nothing when none; HideTextBoxSelection and LeaveTextBoxHS
    ''' both test for Nothing.
    ''' </summary>
    Public Foc As TextBox
    Public resources As New System.Resources.ResourceManager(GetType(Form2))
    ''' <summary>
    ''' cNum is the read cursor Cargar hands to Cargar_items and reads back afterwards; Q and P
    ''' count loaded items so names run Q1, Q2 and P1, P2 across a whole load, and Cargar resets
    ''' both at its end.
    ''' </summary>
    Dim cNum, Q, P As Integer
    Public Tramos As Integer
    Public VIzquierdo As Boolean
    Public VDerecho As Boolean
    Public ImgI, ImgD As Bitmap
    ''' <summary>
    ''' Built from the current working directory, so the path depends on where the program is
    ''' started.
    ''' </summary>
    Public SettingsFile As String = Environment.CurrentDirectory & "\CrossMaker System Settings"
    Public FontVerdana10 As New Font("Verdana", 10, FontStyle.Bold)
    Public FontVerdana12 As New Font("Verdana", 12, FontStyle.Bold)
    Public FontVerdana20 As New Font("Verdana", 20)
    ''' <summary>
    ''' Only Format is given alignment, in LoadApplicationSettings; FormatD and FormatI keep their
    ''' defaults here.
    ''' </summary>
    Public Format, FormatD, FormatI As New StringFormat()
    Public BlackPen As New Pen(Color.Black)
    Public GrayPen As New Pen(Color.Gainsboro)
    Public BluePen As New Pen(Color.Blue)
    Public RedPen As New Pen(Color.Red)
    Public GreenPen As New Pen(Color.Teal)
    Public ControlPen As New Pen(SystemColors.Control)
    Public ControlDarkPen As New Pen(SystemColors.ControlDark)
    Public BlackBrush As New SolidBrush(Color.Black)
    Public WhiteBrush As New SolidBrush(Color.White)
    Public BlueBrush As New SolidBrush(Color.Blue)
    Public RedBrush As New SolidBrush(Color.Red)
    Public GreenBrush As New SolidBrush(Color.DarkSeaGreen)
    Public GreenBrush2 As New SolidBrush(Color.DarkGreen)
    Public DarkVioletBrush As New SolidBrush(Color.DarkViolet)
    Public HighlightColor As Color = SystemColors.Highlight
    Public WindowColor As Color = SystemColors.Window
    Public WhiteColor As Color = Color.White
    Public Font1 As New Font("Verdana", 9)
    Public Font2 As New Font("arial", 8)
    Public Font3 As New Font("Arial", 9)
    Public Font4 As New Font("Microsoft Sans Serif", 8)
    Public FormResultados As New Form2
    ''' <summary>
    ''' Passed to SelectItem when the chosen group has no items, so SelectTramo never leaves SelItem
    ''' Nothing.
    ''' </summary>
    Public ItemNull As New Item
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Lo(11) As Decimal
    Public Sp(11)() As Decimal
    Public Tr(11) As StructureIndex
    Structure StructureA
        Public v As Decimal
    End Structure
    Structure StructureB
        Public a As Decimal
        Public v As Decimal
    End Structure
    Structure StructureC
        Public a As Decimal
        Public b As Decimal
        Public v As Decimal
    End Structure
    Structure StructureIndex
        Public i1() As StructureB
        Public i2 As StructureA
        Public i3 As StructureB
        Public i4() As StructureC
        Public i5 As StructureB
    End Structure
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Mn(21) As Decimal
    Public R(21) As Decimal
    Public MnF(8) As Decimal
    ''' <summary>
    ''' SelTramo must already refer to a group, since it is deselected first. The i argument picks
    ''' which child item to select, defaulting to the first.
    ''' </summary>
    Public Sub SelectTramo(ByVal g As Integer, Optional ByVal i As Integer = 0)
        SelTramo.DeselectMe()
        SelTramo = CType(Form1.DefInstance.Tabla1.Controls.Item(g), Group)
        SelTramo.SelectMe()
        ' Groups with TabIndex 0 and 11 have no ListBox row; the others map to row TabIndex − 1,
        ' e.g. TabIndex 3 selects row 2.
        Select Case SelTramo.TabIndex
            Case 0
            Case 11
            Case Else
                Form1.DefInstance.ListBox1.SelectedIndex = SelTramo.TabIndex - 1
        End Select
        If SelTramo.Controls.Count = 0 Then
            SelectItem(ItemNull)
        Else
            SelectItem(CType(SelTramo.Controls(i), Item))
        End If
    End Sub
    ''' <summary>
    ''' The unit suffixes written here, 4 characters for " t/m" and 2 for " m", are exactly what
    ''' EnterTextBox later cuts off.
    ''' </summary>
    Public Sub SelectItem(ByVal i As Item)
        SelItem.DeselectMe()
        SelItem = i
        SetTextBoxPosition()
        TextBoxHS1.Text = SelItem.vValue & " t/m"
        TextBoxHS2.Text = SelItem.aValue & " m"
        TextBoxHS3.Text = SelItem.bValue & " m"
        TextBoxHS4.Text = SelItem.cValue & " m"
        With SelItem.Controls
            ' A WinForms control has a single parent, so adding the boxes here removes them from
            ' the previously selected item.
            .AddRange(New Control() {TextBoxHS1, TextBoxHS2, TextBoxHS3, TextBoxHS4})
        End With
        SelItem.SelectMe()
    End Sub
    ''' <summary>
    ''' Top 60 parks a box out of view. CargaIndex 0 and 2 show only v, 1, 3 and 5 add a and b, and
    ''' 4 stacks a, b and c at 3, 18 and 33; other values leave a–c where they were.
    ''' </summary>
    Public Sub SetTextBoxPosition()
        TextBoxHS1.Top = 19
        Select Case SelItem.CargaIndex
            Case 0, 2
                TextBoxHS2.Top = 60
                TextBoxHS3.Top = 60
                TextBoxHS4.Top = 60
            Case 1, 3, 5
                TextBoxHS2.Top = 8
                TextBoxHS3.Top = 28
                TextBoxHS4.Top = 60
            Case 4
                TextBoxHS2.Top = 3
                TextBoxHS3.Top = 18
                TextBoxHS4.Top = 33
        End Select
    End Sub
    ''' <summary>
    ''' Needs the box text to still end in its unit; e.g. "2.5 t/m" in TextBoxHS1 loses 4 characters
    ''' to become "2.5", while "1.2 m" loses 2.
    ''' </summary>
    Public Sub EnterTextBox()
        Dim i As Int32
        If Foc Is TextBoxHS1 Then i = 4 Else i = 2
        Foc.Text = Left(Foc.Text, Len(Foc.Text) - i)
        TextEsc = Foc.Text
        ShowSelection(Foc)
        'Se esconde el resto de TextBox.
        Dim ctl As TextBox
        ' Parks every other box at 60 so only the edited one is visible; each child of SelItem is
        ' taken as a TextBox.
        For Each ctl In SelItem.Controls
            If Not ctl Is Foc Then
                ctl.Top = 60
            End If
        Next
    End Sub
    ''' <summary>
    ''' Order matters: Redondear first gives numeric, clamped text for CDec, FixTextboxValues then
    ''' rebalances the other distances, so all four texts are rewritten afterwards. Foc is cleared
    ''' before HideTextBoxSelection because that routine only acts when Foc is Nothing.
    ''' </summary>
    Public Sub LeaveTextBoxHS()
        If Not Foc Is Nothing Then
            SelItem.Focus()
            Redondear(Foc)
            If Foc Is TextBoxHS1 Then SelItem.vValue = CDec(Foc.Text)
            If Foc Is TextBoxHS2 Then SelItem.aValue = CDec(Foc.Text)
            If Foc Is TextBoxHS3 Then SelItem.bValue = CDec(Foc.Text)
            If Foc Is TextBoxHS4 Then SelItem.cValue = CDec(Foc.Text)
            FixTextboxValues(Foc)
            TextBoxHS1.Text = SelItem.vValue & " t/m"
            TextBoxHS2.Text = SelItem.aValue & " m"
            TextBoxHS3.Text = SelItem.bValue & " m"
            TextBoxHS4.Text = SelItem.cValue & " m"
            Foc = Nothing
            SetTextBoxPosition()
            HideTextBoxSelection()
        End If
    End Sub
    ''' <summary>
    ''' Edit style sits 2 pixels left and up of the display position and is 2 pixels wider, so the
    ''' added border lines up with where HideSelection puts the box back.
    ''' </summary>
    Public Sub ShowSelection(ByVal e As TextBox)
        e.BackColor = Color.White
        e.ForeColor = Color.Black
        e.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        'Se cambia la posición y el tamaño del Focused para que no se salga.
        If e Is TextBoxHS1 Then
            e.Left = 181
            e.Width = 59
            e.Top = 17
        Else
            e.Left = 125
            e.Width = 48
        End If
        ' These edit positions mirror the display rows of SetTextBoxPosition, each shifted up by
        ' 2.
        If e Is TextBoxHS4 Then e.Top = 30
        Select Case SelItem.CargaIndex
            Case 1, 3, 5
                If e Is TextBoxHS2 Then
                    e.Top = 6
                ElseIf e Is TextBoxHS3 Then
                    e.Top = 26
                End If
            Case 4
                If e Is TextBoxHS2 Then
                    e.Top = 1
                ElseIf e Is TextBoxHS3 Then
                    e.Top = 16
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Restores display style; the coordinates must stay in step with SetTextBoxPosition, e.g.
    ''' layout 4 puts a and b at 3 and 18, and with the 2-pixel offset ShowSelection uses.
    ''' </summary>
    Public Sub HideSelection(ByVal e As TextBox)
        e.BackColor = SystemColors.Highlight
        e.ForeColor = Color.White
        e.BorderStyle = System.Windows.Forms.BorderStyle.None
        If e Is TextBoxHS1 Then
            e.Left = 183
            e.Width = 57
            e.Top = 19
        Else
            e.Left = 127
            e.Width = 46
        End If
        If e Is TextBoxHS4 Then e.Top = 33
        Select Case SelItem.CargaIndex
            Case 1, 3, 5
                If e Is TextBoxHS2 Then
                    e.Top = 8
                ElseIf e Is TextBoxHS3 Then
                    e.Top = 28
                End If
            Case 4
                If e Is TextBoxHS2 Then
                    e.Top = 3
                ElseIf e Is TextBoxHS3 Then
                    e.Top = 18
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Returns any box still in bordered edit style to display style, but only when no box is being
    ''' edited.
    ''' </summary>
    Public Sub HideTextBoxSelection()
        If Foc Is Nothing Then
            Dim t As TextBox
            For Each t In SelItem.Controls
                If t.BorderStyle = BorderStyle.FixedSingle Then
                    HideSelection(t)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Keeps an item's distances summing to the length t of its segment, Lo(SelTramo.TabIndex),
    ''' with each part normally at least 0.01. In layouts 1, 3 and 5 the edited distance wins and
    ''' the other becomes the remainder: with t = 6, a = 2 gives b = 4, and a = 5.99 fails the 0.02
    ''' margin, so a = 5.99 and b = 0.01.
    ''' </summary>
    Public Sub FixTextboxValues(ByVal e As TextBox)  'codigo para textos de valores imposibles
        Dim t As Decimal = Lo(SelTramo.TabIndex)
        Select Case SelItem.CargaIndex
            Case 1, 3, 5
                If e Is TextBoxHS2 Then
                    ' Segment 11 may take a equal to its whole length with b = 0, and segment 0
                    ' likewise for b; elsewhere the edited distance is capped at t − 0.01.
                    If SelTramo.TabIndex = 11 And SelItem.aValue >= t Then
                        SelItem.aValue = t
                        SelItem.bValue = 0
                    Else
                        If SelItem.aValue + 0.02 > t Then SelItem.aValue = t - 0.01
                        SelItem.bValue = t - SelItem.aValue
                    End If
                Else
                    If SelTramo.TabIndex = 0 And SelItem.bValue >= t Then
                        SelItem.bValue = t
                        SelItem.aValue = 0
                    Else
                        If SelItem.bValue + 0.02 > t Then SelItem.bValue = t - 0.01
                        SelItem.aValue = t - SelItem.bValue
                    End If
                End If
            ' Layout 4 splits t into a + b + c. If the two known parts leave less than 0.03, they
            ' are clamped; e.g. t = 5 with a = 4, b = 1 after editing a gives a = 4.98, b = 0.01,
            ' c = 0.01.
            Case 4
                If Not e Is TextBoxHS4 Then
                    If e Is TextBoxHS2 Then
                        If SelItem.aValue + SelItem.bValue + 0.03 > t Then
                            SelItem.aValue = t - 0.02
                            SelItem.bValue = 0.01D
                        End If
                    ElseIf e Is TextBoxHS3 Then
                        If SelItem.aValue + SelItem.bValue + 0.03 > t Then
                            SelItem.aValue = 0.01D
                            SelItem.bValue = t - 0.02
                        End If
                    End If
                    SelItem.cValue = t - SelItem.aValue - SelItem.bValue
                Else
                    If SelItem.bValue + SelItem.cValue + 0.03 > t Then
                        SelItem.bValue = 0.01D
                        SelItem.cValue = t - 0.02
                    End If
                    SelItem.aValue = t - SelItem.bValue - SelItem.cValue
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Empty text becomes 0. Distances get a 0.01 floor and two decimals, v a 0.003 floor and three
    ''' decimals, and any other box turns 0 into 0.03 with two decimals. E.g. "0.0041" in TextBoxHS1
    ''' becomes 0.004, and "0" in TextBoxHS2 becomes 0.01.
    ''' </summary>
    Public Sub Redondear(ByVal e As TextBox)
        If e.Text = "" Then e.Text = CStr(0)
        Dim n As Decimal = CDec(e.Text)
        ' With layout 1, a on segment 0 and b on segment 11 are kept as typed, so they can stay 0;
        ' the count check skips this when the selection is ItemNull.
        If SelTramo.Controls.Count > 0 AndAlso SelItem.CargaIndex = 1 Then
            If SelTramo.TabIndex = 0 AndAlso e Is TextBoxHS2 Then
                e.Text = CStr(n)
                Exit Sub
            ElseIf SelTramo.TabIndex = 11 AndAlso e Is TextBoxHS3 Then
                e.Text = CStr(n)
                Exit Sub
            End If
        End If
        If e Is TextBoxHS2 Or e Is TextBoxHS3 Or e Is TextBoxHS4 Then
            If n < 0.01 Then n = 0.01D
            n = CDec(FormatNumber(n, 2))
        ElseIf e Is TextBoxHS1 Then
            If n < 0.003 Then n = 0.003D
            n = CDec(FormatNumber(n, 3))
        Else
            If n = 0 Then n = 0.03D
            n = CDec(FormatNumber(n, 2))
        End If
        e.Text = CStr(n)
    End Sub
    ''' <summary>
    ''' Reads the name right to left until a directory separator, then reverses the collected
    ''' characters, so "folder\name.ext" titles the window "CrossMaker - name".
    ''' </summary>
    Public Sub Nombre(ByVal e As FileDialog)
        Dim t As String
        Dim n As String
        Dim i As Integer
        ' Drops a 4-character extension and walks back to the last directory separator, so FileName
        ' must be a full path.
        t = Left(e.FileName, Len(e.FileName) - 4)
        i = Len(t) - 1
        n = ""
        While CStr(t.Chars(i)) <> IO.Path.DirectorySeparatorChar
            n = n & CStr(t.Chars(i))
            i = i - 1
        End While
        Form1.DefInstance.Text = "CrossMaker - " & StrReverse(n)
    End Sub
    ''' <summary>
    ''' An optional leading number is segment 0's length. Each 't' closes a numbered segment, 'Q' or
    ''' 'P' starts that segment's items, and 'v' introduces segment 11's length and items. Each Lo
    ''' entry is stored before Cargar_items runs, because items derive b and c from it. E.g. "t5t6"
    ''' sets Lo(1) = 5, Lo(2) = 6 and combo index 1.
    ''' </summary>
    Public Sub Cargar(ByVal i As String)
        Dim j, k As Integer
        Dim c As String = CStr(i.Chars(0))
        Dim s As String
        If c <> "t" Then
            While c <> "t" And c <> "Q" And c <> "P"
                s = s & c
                j = j + 1
                c = CStr(i.Chars(j))
            End While
            Lo(0) = CDec(s)
            s = ""
            ' A leading length means segment 0 exists, so CheckBox1 is checked.
            Form1.DefInstance.CheckBox1.Checked = True
            If c <> "t" Then
                SelTramo = Form1.DefInstance.Tabla1.Pti
                cNum = j
                Cargar_items(i)
                j = cNum
            End If
        End If
        ' Steps past the separator at j to the first character of the next length.
        j = j + 1
        c = CStr(i.Chars(j))
        While c <> "v"
            If c = "t" Or c = "Q" Or c = "P" Then
                k = k + 1
                Lo(k) = CDec(s)
                If c <> "t" Then
                    SelTramo = CType(Form1.DefInstance.Tabla1.Controls.Item(k), Group)
                    cNum = j
                    Cargar_items(i)
                    j = cNum
                    ' The string may end right after a segment's items.
                    If Len(i) = j Then Exit While
                    c = CStr(i.Chars(j))
                    If c = "v" Then Exit While
                End If
                s = ""
                j = j + 1
                c = CStr(i.Chars(j))
            End If
            s = s & c
            j = j + 1
            ' A number running to the end of the string closes the last segment.
            If Len(i) = j Then
                k = k + 1
                Lo(k) = CDec(s)
                Exit While
            Else
                c = CStr(i.Chars(j))
            End If
            If c = "v" Then
                k = k + 1
                Lo(k) = CDec(s)
            End If
        End While
        ' k counts the numbered segments, so two segments select combo index 1.
        Form1.DefInstance.ComboBox1.SelectedIndex = k - 1
        ' After 'v', everything up to the first Q or P, or the end, is segment 11's length.
        If c = "v" Then
            s = ""
            j = j + 1
            While c <> "Q" And c <> "P"
                s = s & CStr(i.Chars(j))
                j = j + 1
                If Len(i) = j Then Exit While
                c = CStr(i.Chars(j))
            End While
            Lo(11) = CDec(s)
            Form1.DefInstance.CheckBox2.Checked = True
            If Len(i) <> j Then
                SelTramo = Form1.DefInstance.Tabla1.Ptd
                cNum = j
                If Len(i) <> j Then
                    Cargar_items(i)
                End If
            End If
        End If
        Form1.DefInstance.Tabla1.Display()
        ' Counters are reset so the next load numbers its items from 1.
        Q = 0
        P = 0
    End Sub
    ''' <summary>
    ''' Reads consecutive items from cNum and leaves cNum on the first character that is not part of
    ''' them. Each item is Q or P, a one-digit CargaIndex, the v value, then optionally 'a' and a,
    ''' with layout 4 adding 'b' and b; the remaining distance comes from the segment length. E.g.
    ''' with t = 6, "Q12.5a1.5" gives v = 2.5, a = 1.5, b = 4.5.
    ''' </summary>
    Public Sub Cargar_items(ByVal i As String)
        Dim c As String
        Dim t As Decimal = Lo(SelTramo.TabIndex)
        c = CStr(i.Chars(cNum))
        While c = "Q" Or c = "P"
            Dim itm As New Item
            If c = "Q" Then
                Q = Q + 1
                itm.Name = "Q" & Q
            Else
                P = P + 1
                itm.Name = "P" & P
            End If
            c = CStr(i.Chars(cNum + 1))
            itm.CargaIndex = CByte(c)
            Dim s As String = ""
            cNum = cNum + 2
            c = CStr(i.Chars(cNum))
            While c <> "t" And c <> "P" And c <> "Q" And c <> "a" And c <> "v"
                s = s & c
                cNum = cNum + 1
                If Len(i) = cNum Then Exit While
                c = CStr(i.Chars(cNum))
            End While
            itm.vValue = CDec(s)
            If c = "a" Then
                cNum = cNum + 1
                c = CStr(i.Chars(cNum))
                s = ""
                If itm.CargaIndex = 4 Then
                    While c <> "b"
                        s = s & CStr(i.Chars(cNum))
                        cNum = cNum + 1
                        c = CStr(i.Chars(cNum))
                    End While
                    itm.aValue = CDec(s)
                    cNum = cNum + 1
                    s = ""
                    c = CStr(i.Chars(cNum))
                    While c <> "t" And c <> "v" And c <> "Q" And c <> "P"
                        s = s & CStr(i.Chars(cNum))
                        cNum = cNum + 1
                        If Len(i) = cNum Then Exit While
                        c = CStr(i.Chars(cNum))
                    End While
                    itm.bValue = CDec(s)
                    itm.cValue = t - itm.aValue - itm.bValue
                Else
                    While c <> "t" And c <> "v" And c <> "Q" And c <> "P"
                        s = s & CStr(i.Chars(cNum))
                        cNum = cNum + 1
                        If Len(i) = cNum Then Exit While
                        c = CStr(i.Chars(cNum))
                    End While
                    itm.aValue = CDec(s)
                    itm.bValue = t - itm.aValue
                End If
            End If
            ' Stacks items 50 pixels apart and grows the group to fit the new one.
            itm.Top = SelTramo.Controls.Count * 50
            SelTramo.Height = itm.Top + 50
            itm.Left = 59
            SelTramo.Controls.Add(itm)
        End While
    End Sub
    Public Sub Main()
        LoadApplicationSettings()
        Application.Run(New Form1)
    End Sub
    ''' <summary>
    ''' Centres Format both ways and, if the settings file is absent, creates it holding a single
    ''' line break; Finally closes the writer even if Write throws.
    ''' </summary>
    Public Sub LoadApplicationSettings()
        Format.Alignment = StringAlignment.Center
        Format.LineAlignment = StringAlignment.Center
        If IO.File.Exists(SettingsFile) = False Then
            Dim sw As IO.StreamWriter
            sw = New IO.StreamWriter(SettingsFile)
            Try
                sw.Write(vbCrLf)
            Finally
                sw.Close()
            End Try
        End If
    End Sub
End Module
