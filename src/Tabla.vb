Partial Public Class Tabla

    ''' <summary>
    ''' Shared loop counter for every method here. Display overwrites it, so no loop may call
    ''' Display inside its body.
    ''' </summary>
    Private x As Integer

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de que llame a InitializeComponent()

    End Sub

    Public Sub Display()
        Pti.Visible = VIzquierdo
        Ptd.Visible = VDerecho

        If VIzquierdo = True Then
            Pt0.Top = Pti.Height
        Else
            Pt0.Top = 0
        End If

        ' Controls holds Pti, Pt0 to Pt9 and Ptd at indices 0 to 11, matching their TabIndex, so
        ' Controls(x) is span x and Tramos must be 1 to 10.
        For x = 2 To Tramos
            Controls(x).Visible = True
            Controls(x).Top = Controls(x - 1).Top + Controls(x - 1).Height
        Next

        For x = Tramos + 1 To 10
            Controls(x).Visible = False
        Next

        Ptd.Top = Controls(Tramos).Top + Controls(Tramos).Height

        If VDerecho = True Then
            Height = Ptd.Top + Ptd.Height
        Else
            Height = Controls(Tramos).Top + Controls(Tramos).Height
        End If

        Form1.DefInstance.Scroll()
    End Sub

    'FUNCIONES DE EDICION
    Public Sub ClearTramo(ByVal i As Integer)
        With Controls.Item(i)
            .Controls.Clear()
            .Height = 50
            .Refresh()
        End With
    End Sub
    Public Sub DeleteSelectedItem()

        Dim i As Integer, n As String, Letra As String
        Dim IndexSeleccionado As Integer

        'Encuentra al índice del item seleccionado en los controles del tramo
        IndexSeleccionado = SelTramo.Controls.IndexOf(SelItem)

        'Toma la letra del nombre del item seleccionado
        Letra = SelTramo.Controls.Item(IndexSeleccionado).Name.Chars(0)

        'Borra el item y redimensiona el tramo
        SelTramo.Controls.Remove(SelItem)
        ' Each item is 50 pixels tall. An empty span keeps 50.
        If SelTramo.Height > 50 Then SelTramo.Height -= 50

        'Hay que redibujar todos los items del tramo completo
        SelTramo.Refresh()
        For x = 0 To SelTramo.Controls.Count - 1
            SelTramo.Controls(x).Top = 50 * x
        Next
        Display()


        'Reajusta el nombre de los elementos restantes
        For x = IndexSeleccionado To SelTramo.Controls.Count - 1
            n = SelTramo.Controls(x).Name
            If n.Chars(0) = Letra Then
                ' Names are a letter plus a number, so "P3" becomes "P2". Only items after the
                ' deleted one have shifted down.
                SelTramo.Controls(x).Name = n.Chars(0) & CDbl(Microsoft.VisualBasic.Right(n, Len(n) - 1)) - 1
                SelTramo.Controls(x).Refresh()
            End If
        Next

        'Reajusta el nombre de los elementos restantes de los tramos siguientes
        For x = SelTramo.TabIndex + 1 To 11
            For i = Controls.Item(x).Controls.Count - 1 To 0 Step -1
                n = Controls.Item(x).Controls.Item(i).Name
                If n.Chars(0) = Letra Then
                    n = Microsoft.VisualBasic.Right(n, Len(n) - 1)
                    Controls.Item(x).Controls.Item(i).Name = Letra & CDbl(n) - 1
                    Controls.Item(x).Controls.Item(i).Refresh()
                End If

            Next
        Next

        'Selecciona al siguiente elemento
        x = SelTramo.Controls.Count
        If x > 0 Then
            ' If the last item was deleted, select the new last one. Otherwise select the one that
            ' moved into its place. An emptied span gets no new selection.
            If IndexSeleccionado > x - 1 Then
                SelectItem(CType(SelTramo.Controls.Item(x - 1), Item))
            Else
                SelectItem(CType(SelTramo.Controls.Item(IndexSeleccionado), Item))
            End If
        End If

    End Sub

    Public Sub AddItem(ByVal i As Integer)
        Dim Nuevo As New Item, Carga As Integer
        Dim LoTramo As Decimal
        Dim Prev As Item
        Dim prevName As String


        'Selecciona el nombre de lo items a buscar
        Select Case i
            Case 0, 1
                prevName = "P"
            Case Else
                prevName = "Q"
        End Select

        'Cuenta las cargas del mismo tipo hasta el tramo seleccionado
        For x = 0 To SelTramo.TabIndex
            ' Every child must be an Item or the loop variable cast fails. For example, P1 on the
            ' left cantilever and P2 here give the new load "P3".
            For Each Prev In Controls.Item(x).Controls
                If Prev.Name.Chars(0) = prevName Then Carga += 1
            Next
        Next
        Carga += 1

        Nuevo.Name = prevName & Carga
        Nuevo.CargaIndex = i
        Nuevo.vValue = 2

        'Si es puntual
        LoTramo = Lo(SelTramo.TabIndex)
        If i = 1 Or i = 3 Or i = 5 Then
            'Ahora el punto donde se pondra la carga se hace igual al centro del tramo
            Nuevo.aValue = FormatNumber(LoTramo / 2.5, 2)
            ' For span length 5: a = 2, b = 3.
            Nuevo.bValue = LoTramo - Nuevo.aValue
        End If

        'Si es triangular
        If i = 4 Then
            Nuevo.aValue = FormatNumber(LoTramo / 3.5, 2)
            Nuevo.bValue = FormatNumber(LoTramo / 3, 2)
            ' For span length 7: a = 2, b = 2.33, c = 2.67, which adds up to the span length.
            Nuevo.cValue = LoTramo - Nuevo.aValue - Nuevo.bValue
        End If

        'Agrega la nueva carga a la selección
        SelTramo.Controls.Add(Nuevo)

        'Renombra los elementos siguientes del mismo tipo
        'All later loads of the same type must be renamed
        For x = SelTramo.TabIndex + 1 To 11
            For Each Prev In Controls.Item(x).Controls
                If Prev.Name.Chars(0) = prevName Then
                    ' Numbering continues from the new load, so later groups stay consecutive.
                    Carga += 1
                    Prev.Name = prevName & Carga
                    Prev.Refresh()
                End If
            Next
        Next

        'Si el nombre es de una carga distribuida, pasa las puntuales detrás de ella
        'if it is a Q load then put the P loads behind it

        If prevName = "Q" Then

            For Each Prev In SelTramo.Controls
                If Prev.Name.Chars(0) = "P" Then
                    Carga = SelTramo.Controls.IndexOf(Prev)
                    ' SendToBack moves a child to the end of the collection, so the run of point
                    ' loads ends up behind the distributed ones. The loop stops because the new Q
                    ' load is in the span.
                    Do While SelTramo.Controls.Item(Carga).Name.Chars(0) = "P"
                        SelTramo.Controls.Item(Carga).SendToBack()
                    Loop
                    Exit For
                End If
            Next
        End If

        'Recoloca los elementos del tramo
        Carga = SelTramo.Controls.Count
        For x = 0 To Carga - 1
            SelTramo.Controls.Item(x).Top = x * 50
        Next

        'Redimensiona el tramo
        'Put the space for the new item
        SelTramo.Height = Carga * 50

        SelTramo.Refresh()

        'Selecciona el nuevo objeto
        'Now select it
        SelectItem(Nuevo)
        Display()
    End Sub


    Private Sub Tabla_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SelTramo = Pt0
        SelItem = ItemNull
    End Sub
End Class
