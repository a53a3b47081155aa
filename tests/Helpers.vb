Imports System.Reflection

''' <summary>Starts the main window as Sub Main does and drives it the way a user does.</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly f As Form1

    Protected Sub New()
        ' Each test starts as a freshly started program, whose cantilevers are off.
        VIzquierdo = False
        VDerecho = False
        LoadApplicationSettings()
        f = New Form1
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
    End Sub

    ''' <summary>Calls an event handler of the form or of a control, private ones included.</summary>
    Protected Shared Sub Raise(target As Object, handler As String, Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)
        target.GetType().GetMethod(handler, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {If(sender, target), If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>Presses (Down) or moves (Move) the mouse on a control, which raises its MouseDown or MouseMove event.</summary>
    Protected Shared Sub Mouse(c As Control, Optional what As String = "Down")
        GetType(Control).GetMethod("OnMouse" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>Asserts that each control draws something when its OnPaint is handed the graphics of a blank bitmap.</summary>
    Protected Shared Sub EachPaints(ParamArray controls() As Control)
        For Each c As Control In controls
            Dim bm As New Bitmap(c.Width, c.Height)
            Using g As Graphics = Graphics.FromImage(bm)
                c.GetType().GetMethod("OnPaint", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New PaintEventArgs(g, c.ClientRectangle)})
            End Using
            Dim drawn As Boolean = False
            For x As Integer = 0 To bm.Width - 1
                For y As Integer = 0 To bm.Height - 1
                    drawn = drawn Or bm.GetPixel(x, y).A > 0
                Next
            Next
            Assert.True(drawn, c.GetType().Name & " painted nothing on its paint graphics")
        Next
    End Sub

    Protected Shared Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Types into a box through its KeyPress handler, as the text box itself would.</summary>
    Protected Sub Type(box As TextBox, keys As String, handler As Action(Of Object, KeyPressEventArgs))
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            handler(box, e)
            If Not e.Handled And c >= " "c Then box.Text &= e.KeyChar
        Next
    End Sub

    Protected Sub SetSpans(n As Integer, ParamArray lengths() As Decimal)
        f.ComboBox1.SelectedIndex = n - 1
        For i As Integer = 0 To lengths.Length - 1
            f.ListBox1.SelectedIndex = i
            Raise(f, "ListBox1_DoubleClick")
            f.TextBox1.Text = ""
            Type(f.TextBox1, CStr(lengths(i)) & vbCr, AddressOf f.MixedControls1_KeyPress)
        Next
    End Sub

    ''' <summary>Adds load type 0 to 5 to the selected span with ToolBar1 and ToolBar2.</summary>
    Protected Sub AddLoad(type As Integer)
        Dim point As Boolean = type < 2
        Raise(f, "ToolBar1_ButtonClick", f.ToolBar1, New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(If(point, 1, 0))))
        Raise(f, "ToolBar2_ButtonClick", f.ToolBar2, New ToolBarButtonClickEventArgs(f.ToolBar2.Buttons(If(point, type, type - 2))))
    End Sub

    Protected Function Names(span As Integer) As String
        Dim s As String = ""
        For Each c As Control In f.Tabla1.Controls(span).Controls
            s &= c.Name & " "
        Next
        Return Trim(s)
    End Function

    ''' <summary>Answers the next file dialog with a full path, as a user typing it, picking the file type filter if one is given, and pressing Enter.</summary>
    Protected Shared Sub AnswerFileDialog(path As String, Optional filter As String = Nothing)
        Dim answer As EventHandler = Nothing
        answer = Sub(s, e)
                     For Each d As Form In Application.OpenForms
                         If d.AcceptButton IsNot Nothing Then
                             RemoveHandler Application.Idle, answer
                             For Each c As Control In AllControls(d)
                                 If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = path
                                 If filter IsNot Nothing AndAlso TypeOf c Is ComboBox AndAlso CType(c, ComboBox).Items.Contains(filter) Then CType(c, ComboBox).SelectedItem = filter
                             Next
                             d.AcceptButton.PerformClick()
                             Exit For
                         End If
                     Next
                 End Sub
        AddHandler Application.Idle, answer
    End Sub

    Private Shared Iterator Function AllControls(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each grandChild As Control In AllControls(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>Opens a beam file holding text with Abrir.</summary>
    Protected Sub Open(text As String)
        Dim file As String = IO.Path.Combine(NewFolder(), "viga.txt")
        IO.File.WriteAllText(file, text)
        AnswerFileDialog(file)
        f.Button3.PerformClick()
    End Sub

    ''' <summary>Saves the beam with Guardar and gives back the file's text.</summary>
    Protected Function Saved() As String
        Dim file As String = IO.Path.Combine(NewFolder(), "viga.txt")
        AnswerFileDialog(file)
        f.Button4.PerformClick()
        Return IO.File.ReadAllText(file)
    End Function

    ''' <summary>Edits the selected load's value box as a user does: click, type, Enter.</summary>
    Protected Sub Edit(box As TextBox, value As String)
        Raise(f, "MixedControls2_Enter", box)
        box.Text = ""
        Type(box, value & vbCr, AddressOf f.MixedControls2_KeyPress)
    End Sub

    ''' <summary>Presses Siguiente, runs check on the results window once it is up, then presses Atras.</summary>
    Protected Sub Results(check As Action(Of Form2))
        Dim failure As Exception = Nothing
        Dim look As EventHandler = Nothing
        look = Sub(s, e)
                   RemoveHandler Application.Idle, look
                   Try
                       check(FormResultados)
                   Catch ex As Exception
                       failure = ex
                   End Try
                   FormResultados.BtnAtras.PerformClick()
               End Sub
        Dim crash As Threading.ThreadExceptionEventHandler = Sub(s, e) failure = If(failure, e.Exception)
        AddHandler Application.ThreadException, crash
        AddHandler Application.Idle, look
        f.Button5.PerformClick()
        RemoveHandler Application.ThreadException, crash
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

End Class
