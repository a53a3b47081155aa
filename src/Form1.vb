Option Explicit On
Imports System.IO
Public Class Form1

    Private x As Integer
    Private y As Integer
    Private Shared FormDefInstance As Form1

    Public Shared Property DefInstance() As Form1
        Get
            Return FormDefInstance
        End Get
        Set(ByVal Value As Form1)
            FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Each new Form1 replaces the shared instance that DefInstance returns.
        FormDefInstance = Me

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>Diseño de Controles al Iniciar el Form</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' puntero a cajas de texto frontal en el fichero de funciones global
        TextBoxHS1 = Me.TextBox4
        ' The global functions reach TextBox4..7 through these references, so they must be set
        ' before Button2_Click runs below.
        TextBoxHS2 = Me.TextBox5
        TextBoxHS3 = Me.TextBox6
        TextBoxHS4 = Me.TextBox7
        '  otros parámetros de inicialización:
        Button2_Click(sender, e) '  Fuerza nueva estructura (funciones.vb)
    End Sub

#Region " CÓDIGO EN TAB 'TRAMOS' "

    ''' <summary>Se ha cambiado el nº de Tramos</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The combo lists 1 to 10, so Tramos stays between 1 and 10. Lo(0) is the left cantilever,
        ' Lo(1..10) are the spans and Lo(11) is the right cantilever.
        Tramos = ComboBox1.SelectedIndex + 1
        ' Insertion writes Lo(Tramos + 1) and Tabla1 item Tramos + 1. Keeping Tramos below 10
        ' stops it reaching index 11, which holds the right cantilever.
        Button1.Enabled = (Tramos < 10)
        ListBox1.Items.Clear()
        For x = 1 To Tramos
            ListBox1.Items.Add(CStr(x) & " =  " & Lo(x) & " m.")
        Next x
        ListBox1.SelectedIndex = Tramos - 1
        ListBox1.Focus()
        For x = Tramos + 1 To 10
            Tabla1.ClearTramo(x)  '  poner por seguridad los no usados a cero
        Next x
        Tabla1.Display()
    End Sub

    Private Sub MixedControls1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TextBox3.Enter, TextBox2.Enter, TextBox1.Enter
        ' guarda valor Text para escape
        TextEsc = sender.Text
        ' para entender ListBox
        If sender Is Me.TextBox1 Then  '  Es la Longitud y cambia la selección
            ' Sólo es editable el de la selección en ese momento
            x = ListBox1.SelectedIndex
            ' While the length is being edited, its list entry shows a placeholder. Leave writes
            ' the real length back.
            ListBox1.Items.Item(x) = CStr(x + 1) & " = " & "....."
        End If
    End Sub

    Public Sub MixedControls1_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress
        ' Captura y comprueba si el Evento que mandó la traducción desde
        ' EnterTextBox es Enter. Si tambien es IntroKeyDown, éste pierde efecto
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            ' imita LeaveTextBox:
            MixedControls1_Leave(sender, e)
            ' comprueba si el Evento era Esc. Si tambien es EscKeyDown, éste anula
            ' su propia funcionalidad y se produce este. El Text del que se escapa
            ' debería ser el inicial, anterior al Enter (las redefiniciones y cambios
            ' tiene efecto al perder el foco)
        ElseIf e.KeyChar = Chr(27) Then
            e.Handled = True
            ' The text saved on Enter comes back. Moving focus to the ListBox then fires Leave,
            ' which commits this restored value.
            sender.Text = TextEsc
            ' para que no haya ')' cambio de foco:
            Me.ListBox1.Focus()
            '  Comprueba si es tecla borrar (para borrar bien de izq a dcha)
        ElseIf e.KeyChar = Chr(8) Then
            ' Backspace skips the digit and comma checks.
            Exit Sub
            ' Comprueba que, al teclear cifras, la letra está incluida
        ElseIf InStr("0123456789,.", e.KeyChar) = 0 Then
            '  Pita si no hay input, excepto si es Enter o Esc
            e.Handled = True
            Beep()
        End If
        '  Cambia Punto por Coma
        If e.KeyChar = "." Then
            ' The dot becomes a comma, so the one-comma rule below still applies to it.
            e.KeyChar = ","c
        End If
        '  no deja teclear más de 1 coma
        If e.KeyChar = "," And InStr(sender.text, ",") > 0 Then
            e.Handled = True
            Beep()
        End If
    End Sub

    Private Sub MixedControls1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        TextBox3.Leave, TextBox2.Leave, TextBox1.Leave
        ' redondea a 2 decimales el valor de la caja
        Redondear(sender)
        '  da su valor a la variable
        If sender Is Me.TextBox2 Then
            Lo(0) = CDec(Me.TextBox2.Text)
            SelectTramo(0)
        ElseIf sender Is Me.TextBox3 Then
            Lo(11) = CDec(Me.TextBox3.Text)
            SelectTramo(11)
        Else
            'Un ListBox no genera eventos LostFocus y TextChanged
            '  Cambio de valor. Se da la nueva selección de la tabla
            x = Me.ListBox1.SelectedIndex
            '  cambio en la longitud
            Lo(x + 1) = CDec(Me.TextBox1.Text)
            '  cambiar título de esa posición
            Me.ListBox1.Items.Item(x) = CStr(x + 1) & " =  " & Lo(x + 1) & " m."
        End If
        '  Importante: la caja de texto lee el foco en el ListBox (sender es el 
        ' Listbox1, y no el Listbox en selección, puesto que no genera
        ' eventos Focus
        Me.ListBox1.Focus()
        '  Antes de cambiar los valores de la tabla, para no perder datos:
        If SelTramo.Controls.Count > 0 Then
            ' These locals hide the form's x and y inside this block. y keeps the current SelItem
            ' so it can be put back after the loop.
            Dim x As Item
            Dim y As Item = SelItem  '  copia la instancia
            For Each x In SelTramo.Controls
                '  da valores a los TextBox superiores
                SelItem = x
                ' FixTextboxValues works on SelItem, so each item is made SelItem in turn.
                FixTextboxValues(TextBoxHS2)
                x.Refresh()
            Next x
            SelItem = y  '  pasa instancia
            '  ^No se ha metido aqui ya que no tiene sentido hacerlo en cada iteracion.
            TextBoxHS2.Text = SelItem.aValue & " m"
            TextBoxHS3.Text = SelItem.bValue & " m"
            TextBoxHS4.Text = SelItem.cValue & " m"
        End If
    End Sub

#End Region

    ''' <summary> Eliminar el tramo seleccionado</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim y1, y2, y3, Index As Integer
        Dim SelectedTramo As Group, PrevTramo As Group, x2 As Item
        LeaveTextBoxHS()
        If Tramos > 1 Then  ' si hay más de 1 tramo
            Index = ListBox1.SelectedIndex  '  posición en el ListBox
            ' redefine las longitudes de los tramos
            For x = Index + 1 To Tramos - 1
                Lo(x) = Lo(x + 1)
            Next x
            Lo(Tramos) = 1  ' por si acaso
            ' Contamos los objetos del tramo a borrar
            For Each x1 As Item In Tabla1.Controls.Item(Index + 1).Controls
                ' Item names are a letter followed by a number that runs on across spans. y2
                ' counts the deleted span's Q items and y1 counts all its other items, so later
                ' names can close the gap.
                If x1.Name.Chars(0) = "Q" Then y2 += 1 Else y1 += 1
            Next x1

            ' With Index 9 the tenth span is the one deleted, and there is no later span to pull
            ' down.
            If Index < 9 Then
                Tabla1.Controls.Item(Index + 1).Controls.Clear()
                ' Cambiamos el nombre de los items
                For x = Index + 1 To Tramos - 1
                    SelectedTramo = Tabla1.Controls.Item(x)
                    PrevTramo = Tabla1.Controls.Item(x + 1)
                    SelectedTramo.Height = PrevTramo.Height
                    'Cerramos huecos de item borrado:
                    If PrevTramo.Controls.Count > 0 Then
                        ' The loop counts down but always takes Item(0). Adding a control to
                        ' SelectedTramo removes it from PrevTramo, so the next item moves to index
                        ' 0. The count is read once, when the loop starts.
                        For y = PrevTramo.Controls.Count - 1 To 0 Step -1
                            y3 = CInt(Microsoft.VisualBasic.Right(PrevTramo.Controls.Item(0).Name, Len(PrevTramo.Controls.Item(0).Name) - 1))
                            Select Case PrevTramo.Controls.Item(0).Name.Chars(0)
                                Case "Q"
                                    ' For example, if the deleted span held 2 Q items, Q7 in a
                                    ' later span becomes Q5.
                                    PrevTramo.Controls.Item(0).Name = "Q" & CStr(y3 - y2)
                                Case "P"
                                    PrevTramo.Controls.Item(0).Name = "P" & CStr(y3 - y1)
                            End Select
                            '  Después de cambiar los nombres redibuja
                            PrevTramo.Controls.Item(0).Refresh()
                            SelectedTramo.Controls.Add(PrevTramo.Controls.Item(0))
                        Next y
                    End If
                Next x
            End If
            ' The right cantilever's items come after the last span in the numbering, so they are
            ' shifted by the same counts. The left cantilever comes first and keeps its numbers.
            If VDerecho = True Then
                For Each x2 In Tabla1.Ptd.Controls  '  cambio de nombre para cargas vert.
                    y3 = CInt(Microsoft.VisualBasic.Right(x2.Name, Len(x2.Name) - 1))
                    Select Case x2.Name.Chars(0)
                        Case "Q"
                            x2.Name = "Q" & CStr(y3 - y2)
                        Case "P"
                            x2.Name = "P" & CStr(y3 - y1)
                    End Select
                    x2.Refresh()
                Next x2
            End If
            ' Lowering the combo runs ComboBox1_SelectedIndexChanged. That sets Tramos one lower,
            ' rebuilds the list and clears the now-unused span.
            Me.ComboBox1.SelectedIndex = Tramos - 2
            '  Llama al proceso de selección de tramo
            If Index >= Tramos Then Index -= 1  '  Para no pasarse
            Me.ListBox1.SelectedIndex = Index
            SelectTramo(Index + 1, 0)
            ' acto seguido, foco en el Listbox
            Me.ListBox1.Focus()
        End If
    End Sub

    Private Sub ListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles ListBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ListBox1_DoubleClick(sender, e)  '  Entrando en la caja de longitud
        End If
        If e.KeyCode = Keys.Delete Then
            Button6_Click(sender, e)  '  elimina el tramo
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ListBox1.SelectedIndexChanged
        ' puntero más amable a la selecion del listbox
        x = ListBox1.SelectedIndex + 1
        ' en la caja de longitud toma el valor de la longitud correspondiente
        TextBox1.Text = Lo(x)
        '  selecciona el tramo
        SelectTramo(x, 0)
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ListBox1.DoubleClick
        ' tomar textbox1.enter como el suyo
        MixedControls1_Enter(TextBox1, e)
        ' y la orden de sistema de colocar el foco en contol (excepcional en ListBox)
        TextBox1.Focus()
    End Sub

    ''' <summary>Insertar un Tramo</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim TramoSelectedTabla As Group, TramoPrev As Group
        LeaveTextBoxHS()  '  Guarda valores anteriores. No da foco al fixtextbox2
        Dim Index As Integer = ListBox1.SelectedIndex + 1
        ' redefine las longitudes de los tramos y crea uno nuevo
        For x = Tramos + 1 To Index + 2 Step -1
            Lo(x) = Lo(x - 1)
        Next x
        Lo(Index + 1) = 1  ' por si acaso
        '  Impoortante hacer primero el redimensionado de tabla y después mover, porque los tramos se
        '  mueven con respecto a la posición de los posteriores, no de si mismos, y si no confluirían
        '  en el Item(0,0)
        For x = Tramos To Index + 1 Step -1
            TramoSelectedTabla = Tabla1.Controls.Item(x)
            TramoPrev = Tabla1.Controls.Item(x + 1)
            If TramoSelectedTabla.Controls.Count > 0 Then
                Dim y As Integer
                Dim xx As Item
                ' Item(0) is taken every time because Add moves the control to TramoPrev, which
                ' removes it from TramoSelectedTabla.
                For y = 0 To TramoSelectedTabla.Controls.Count - 1
                    xx = TramoSelectedTabla.Controls.Item(0)
                    TramoPrev.Controls.Add(xx)
                Next y
            End If
            TramoPrev.Height = TramoSelectedTabla.Height
        Next x
        'Finaliza definiendo cota superior de nuevo tramo
        Tabla1.Controls.Item(Index + 1).Height = 50
        ' Ponemos orden visual de tramos que se una al recremento (c. diagrama de flujo)
        Me.ComboBox1.SelectedIndex = Tramos
        '  Actualizamos la escena
        ListBox1.SelectedIndex = Index
    End Sub

    ''' <summary>Se ha pulsado en la ToolBar2 de Cargas Puntuales</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub ToolBar2_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar2.ButtonClick
        LeaveTextBoxHS()  '  da valores a los Hs
        ' If ToolBar1 button 0 is pushed, ToolBar2 is 252 wide and its buttons give 2..5.
        ' Otherwise it is narrowed to 126 and its buttons give 0..1.
        x = Me.ToolBar2.Buttons.IndexOf(e.Button)
        If Me.ToolBar1.Buttons.Item(0).Pushed = True Then x += 2
        Tabla1.AddItem(x)
    End Sub

    ''' <summary>Inicializar la estructura del programa</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        LeaveTextBoxHS()  '  da valores a los Hs
        ' All twelve lengths are reset, both cantilevers included.
        For x = 0 To 11  '  iguala las longitudes de los tramos a 1
            Lo(x) = 1
        Next x
        For x = 1 To 10  '  quitar los tamos a 0
            Tabla1.ClearTramo(x)
        Next x
        ' Setting SelectedIndex to the value it already has raises no event, so the handler is
        ' called directly.
        If Me.ComboBox1.SelectedIndex = 0 Then
            ' fuerza setup listbox1
            ComboBox1_SelectedIndexChanged(sender, e)
        Else ' Dispara automáticamente el Setup
            Me.ComboBox1.SelectedIndex = 0
        End If
        ' voladizos a Switch Off (antes de tabla!)
        Me.CheckBox1.Checked = False
        Me.CheckBox2.Checked = False
        ' el redibujado se da automático al desmarcar los CheckBox
        ' Cargas repartidas por defecto
        Me.Change_ToolBar1ButtonPushed(False)
        ' Change Title
        Me.Text = "CrossMaker - Nuevo 1"
    End Sub

#Region " VOLADIZOS "

    ''' <summary>Se ha cambiado el status del voladizo izquierdo</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        LeaveTextBoxHS()  '  da valores a los Hs
        VIzquierdo = Me.CheckBox1.Checked
        Me.TextBox2.Enabled = VIzquierdo  '  activa el control
        ' The span to select is the left cantilever (0) when it is on, or the first span when it
        ' is off.
        If VIzquierdo = True Then
            Me.TextBox2.Text = Lo(0)
            x = 0
        Else
            Me.TextBox2.Text = ""
            x = 1
            Tabla1.ClearTramo(0)
        End If
        Tabla1.Display()
        SelectTramo(x, 0)
    End Sub

    ''' <summary>Se ha cambiado el status del voladizo derecho</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        LeaveTextBoxHS()  '  da valores a los Hs
        VDerecho = Me.CheckBox2.Checked
        Me.TextBox3.Enabled = VDerecho
        If VDerecho = True Then
            Me.TextBox3.Text = Lo(11)
            x = 11
        Else
            Me.TextBox3.Text = ""
            ' When the right cantilever is switched off, the last real span is selected.
            x = Tramos
            Tabla1.ClearTramo(11)
        End If
        Tabla1.Display()
        SelectTramo(x, 0)
    End Sub

#End Region

    ''' <summary>Se ha pulsado en la ToolBar1 de Cargas</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

        ' True when any button other than the first (Repartida) was clicked.
        Change_ToolBar1ButtonPushed(Me.ToolBar1.Buttons.IndexOf(e.Button) <> 0)
    End Sub

    ''' <summary>Cambia el estado del boton presionado del ToolBar1</summary>
    ''' <param name="Concentrada">True si se pulsa el botón de cargas concentradas</param>
    ''' <remarks>Deja el Widht del Toolbar de Cargas Puntuales en 126. La anchura del
    ''' de Repartidas viene dado por el Diseñador</remarks>
    Private Sub Change_ToolBar1ButtonPushed(ByVal Concentrada As Boolean)
        LeaveTextBoxHS()  '  da valores a los Hs
        Select Case Concentrada  ' es acerca del primer boton
            Case False
                ToolBar1.Buttons(0).Pushed = True
                ToolBar1.Buttons(1).Pushed = False
                Me.ToolBar2.Width = 252
                ToolBar2.Buttons(0).ImageIndex = 2
                ToolBar2.Buttons(1).ImageIndex = 3
            Case Else  '  True: cargas concentradas
                ToolBar1.Buttons(0).Pushed = False
                ToolBar1.Buttons(1).Pushed = True
                Me.ToolBar2.Width = 126
                ToolBar2.Buttons(0).ImageIndex = 0
                ToolBar2.Buttons(1).ImageIndex = 1
        End Select
    End Sub

    ''' <summary>Crear el segundo formulario de tablas</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        LeaveTextBoxHS()  '  da valores a los Hs
        Me.Cursor = Cursors.WaitCursor
        FormResultados = New Form2
        FormResultados.WindowState = Me.WindowState
        ' ShowDialog blocks until Form2 closes, and only then is the cursor restored.
        FormResultados.ShowDialog()
        FormResultados.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>Efectuar el Scroll de la tabla</summary>
    Public Sub Scroll()
        ' The scroll bar is enabled only when the table is more than 3 px taller than the panel.
        ' For example, with Panel1 at 248 and Tabla1 at 300, Maximum is 299 and LargeChange is
        ' 250, so the highest reachable Value is 299 - 250 + 1 = 50, which shows the table's last
        ' 250 px.
        Me.VScrollBar1.Enabled = (Tabla1.Height > (Panel1.Height + 3))
        Me.VScrollBar1.Maximum = Tabla1.Height - 1
        Me.VScrollBar1.LargeChange = Panel1.Height + 2
        If Me.VScrollBar1.Enabled = False Then
            Tabla1.Top = 0
            VScrollBar1.Value = 0
        ElseIf (Tabla1.Height + Tabla1.Top) < Panel1.Height Then
            Tabla1.Top = -(Tabla1.Height - Panel1.Height)
            VScrollBar1.Value = -Tabla1.Top
        End If
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        Tabla1.Top = -VScrollBar1.Value
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Scroll()
    End Sub

    ''' <summary>Eliminar un item de carga</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        LeaveTextBoxHS()  '  da valores a los Hs
        '  Previo control de si hay algo:
        If SelTramo.Controls.Count > 0 Then Tabla1.DeleteSelectedItem()
    End Sub

#Region "CÓDIGO PARA ACTIVAR BOTONES GUARDAR/ABRIR"


    Private Sub OpenAndSaveButtons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click, Button4.Click
        Dim SettingsStream As StreamReader
        Dim Path, SaveName As String
        LeaveTextBoxHS()  '  da valores a los Hs
        ' SettingsFile must already exist. Its first line is the last folder and its second is
        ' SaveName, which is written back unchanged.
        SettingsStream = New StreamReader(SettingsFile)
        'Se lee el último path de acceso a archivos:
        Path = SettingsStream.ReadLine
        SaveName = SettingsStream.ReadLine
        SettingsStream.Close()
        If sender Is Button3 Then
            ' Instancia la Caja de diálogo:
            Dim OpenFileDialog1 As New OpenFileDialog()
            With OpenFileDialog1
                .InitialDirectory = Path
                .Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
                ' FilterIndex is 1-based, so 2 selects "All files".
                .FilterIndex = 2
            End With
            ' Si se abre correctamente el archivo...
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Dim iStream As Stream = OpenFileDialog1.OpenFile()
                Try
                    If Not (iStream Is Nothing) Then
                        Dim BeamReader As New StreamReader(iStream)
                        'Limpiar la estructura del programa
                        Button2_Click(sender, e)
                        'Cargar el fichero:
                        Cargar(BeamReader.ReadToEnd)
                        ComboBox1_SelectedIndexChanged(sender, e)
                        CheckBox1_CheckedChanged(sender, e)
                        CheckBox2_CheckedChanged(sender, e)
                        'Poner nombre al titulo del form
                        Nombre(OpenFileDialog1)
                        BeamReader.Close()
                    End If
                Finally
                    iStream.Close()
                End Try
                Path = OpenFileDialog1.FileName
            Else
                ' On cancel Path is empty, so the settings file is not rewritten.
                Path = ""
            End If
        Else
            Dim SaveFileDialog1 As New SaveFileDialog()
            With SaveFileDialog1
                .InitialDirectory = Path
                .Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
                .FilterIndex = 2
                .DefaultExt = "txt"
                .AddExtension = True
                ' The title is "CrossMaker - " plus the name, which is 13 characters. So
                ' "CrossMaker - Nuevo 1" suggests "Nuevo 1".
                .FileName = _
                Microsoft.VisualBasic.Right(Me.Text, Len(Me.Text) - 13)
            End With
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                Dim iStream As Stream = SaveFileDialog1.OpenFile()
                ' BeamText collects the beam in the format that Cargar reads.
                Dim BeamText As String = ""
                If Not (iStream Is Nothing) Then
                    Dim BeamWriter As New StreamWriter(iStream)
                    ' If the voladizo izquierdo is active
                    If Me.TextBox2.Enabled = True Then
                        BeamText = Lo(0)
                        ' si es así, Volcamos sus datos:
                        For Each sitem As Item In Tabla1.Pti.Controls
                            Dim x As Integer = sitem.CargaIndex
                            BeamText = BeamText & sitem.Name.Chars(0) & CStr(x) & sitem.vValue
                            If x <> 0 And x <> 2 Then BeamText = BeamText & "a" & sitem.aValue
                            If x = 4 Then BeamText = BeamText & "b" & sitem.bValue
                        Next sitem
                    End If
                    ' SelectedIndex is Tramos - 1, so this loop covers every span.
                    For t As Integer = 0 To Me.ComboBox1.SelectedIndex
                        BeamText = BeamText & "t" & Lo(t + 1)
                        For Each sitem As Item In Tabla1.Controls(t + 1).Controls
                            Dim xx As Integer = sitem.CargaIndex
                            BeamText = BeamText & sitem.Name.Chars(0) & CStr(xx) & sitem.vValue
                            If xx <> 0 And xx <> 2 Then BeamText = BeamText & "a" & sitem.aValue
                            If xx = 4 Then BeamText = BeamText & "b" & sitem.bValue
                        Next sitem
                    Next t
                    ' If the voladizo derecho is active
                    If Me.TextBox3.Enabled = True Then
                        BeamText = BeamText & "v" & Lo(11)
                        ' si es así, Volcamos sus datos:
                        For Each sitem As Item In Tabla1.Ptd.Controls
                            Dim x As Integer = sitem.CargaIndex
                            BeamText = BeamText & sitem.Name.Chars(0) & CStr(x) & sitem.vValue
                            If x <> 0 And x <> 2 Then BeamText = BeamText & "a" & sitem.aValue
                            If x = 4 Then BeamText = BeamText & "b" & sitem.bValue
                        Next sitem
                    End If
                    ' Vuelca el contenido en el fichero
                    Try
                        BeamWriter.Write(BeamText)
                    Finally
                        BeamWriter.Close()
                    End Try
                    'Se pone el nombre al fichero en el título del form
                    Nombre(SaveFileDialog1)
                End If
                iStream.Close()
                Path = SaveFileDialog1.FileName
            Else
                Path = ""
            End If
        End If
        ' Characters are cut from the end until the path ends in a directory separator. For
        ' example, "C:\obras\viga.txt" becomes "C:\obras\".
        If Path <> "" Then
            Dim sep As String
            While sep <> IO.Path.DirectorySeparatorChar
                Path = Microsoft.VisualBasic.Left(Path, Len(Path) - 1)
                sep = Microsoft.VisualBasic.Right(Path, 1)
            End While
            Dim SettingsWriter As New StreamWriter(SettingsFile)
            Try
                ' The two lines are written with CRLF between them to match the two ReadLine calls
                ' above.
                SettingsWriter.Write(Path & vbCrLf & SaveName)
            Finally
                SettingsWriter.Close()
            End Try
        End If
    End Sub

#End Region

#Region " CÁLCULO DE LAS LONGITUDES CONCRETAS Y CONTROLES RELATIVOS "

    Public Sub MixedControls2_KeyPress(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress
        ' Captura y comprueba si el Evento que mandó la traducción desde
        ' EnterTextBox es Enter. Si tambien es IntroKeyDown, éste pierde efecto
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            ' imita LeaveTextBox:
            LeaveTextBoxHS()
            ' comprueba si el Evento era Esc. Si tambien es EscKeyDown, éste anula
            ' su propia funcionalidad y se produce este
        ElseIf e.KeyChar = Chr(27) Then
            e.Handled = True
            ' Escribe el primer content, visualmente:
            sender.Text = TextEsc
            ' imita LeaveTextBox doble:
            LeaveTextBoxHS()
            '  Comprueba si es tecla borrar (para borrar bien de izq a dcha)
        ElseIf e.KeyChar = Chr(8) Then
            Exit Sub
            ' Comprueba que, al teclear cifras, la letra está incluida
        ElseIf InStr("0123456789,.", e.KeyChar) = 0 Then
            '  Pita si no hay input, excepto si es Enter o Esc
            e.Handled = True
            Beep()
        End If
        '  Cambia Punto por Coma
        If e.KeyChar = "." Then
            e.KeyChar = ","c
        End If
        '  no deja teclear más de 1 coma
        If e.KeyChar = "," And InStr(sender.Text, ",") > 0 Then
            e.Handled = True
            Beep()
        End If
    End Sub

    ''' <summary>Resalta la caja de texto que tiene el ratón encima</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub MixedControls2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles TextBox7.MouseMove, TextBox6.MouseMove, TextBox5.MouseMove, TextBox4.MouseMove
        ' The hover preview shows only while none of TextBox4..7 holds focus.
        If Foc Is Nothing Then
            ShowSelection(sender)
        End If
    End Sub

    ''' <summary>Quita el resalte de la caja de texto que deja el ratón</summary>
    ''' <param name="sender">Objeto invocador</param>
    ''' <param name="e">Parámetros relativos al evento</param>
    Private Sub MixedControls2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.MouseLeave, _
        TextBox6.MouseLeave, TextBox5.MouseLeave, TextBox4.MouseLeave
        If Foc Is Nothing Then HideSelection(sender)
    End Sub

    ''' <summary> Le pasa el control a EnterTextBox y establece el foco</summary>
    Private Sub MixedControls2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.Enter, TextBox5.Enter, TextBox6.Enter, TextBox7.Enter
        Foc = sender
        EnterTextBox()
    End Sub

    Private Sub Form1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click, MyBase.Click
        LeaveTextBoxHS()  '  da valores a los Hs
    End Sub

#End Region

    ''' <summary>
    ''' End stops the whole application at once, whatever other forms are open.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        End
    End Sub 'Form1_Closing

End Class 'Form1
