''' <summary>
''' Fills TextBox1 on load with results held in shared state, and lets the user copy that text or
''' close the form. Support labels are letters made with Chr, so for Tramos = 3 they run from A to
''' D. End moments print as 0 unless VIzquierdo or VDerecho is set, and the right one is shown with
''' its sign flipped.
''' </summary>
Public Class Form3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim V As Decimal, I As Integer
        If Tramos > 1 Then
            If VIzquierdo Then
                TextBox1.AppendText("MA(-) = " & Mn(0) & vbCrLf)
            Else
                TextBox1.AppendText("MA(-) = 0" & vbCrLf)
            End If
            ' Interior moments are read from MnF starting at index 0. For I = 2 that is MnF(0),
            ' labelled B.
            For I = 2 To Tramos
                TextBox1.AppendText("M" & Chr(I + 64) & "(-) = " & MnF(I - 2) & vbCrLf)
            Next
            If VDerecho Then
                TextBox1.AppendText("M" & Chr(Tramos + 65) & "(-) = " & -Mn(21) & vbCrLf)
            Else
                TextBox1.AppendText("M" & Chr(Tramos + 65) & "(-) = 0" & vbCrLf)
            End If
        End If
        If VIzquierdo Then
            V = R(0) + R(1)
        Else
            V = R(1)
        End If
        TextBox1.AppendText("RA = " & V & " tm" & vbCrLf)
        For I = 2 To Tramos
            ' Each interior reaction adds two entries nine apart, R(I) and R(I + 9). The last
            ' support uses R(Tramos + 10), plus R(21) when VDerecho is set.
            TextBox1.AppendText("R" & Chr(I + 64) & " = " & R(I) + R(I + 9) & " tm" & vbCrLf)
        Next
        If VDerecho Then
            V = R(Tramos + 10) + R(21)
        Else
            V = R(Tramos + 10)
        End If
        TextBox1.AppendText("R" & Chr(Tramos + 65) & " = " & V & " tm" & vbCrLf)
        TextBox1.SelectionStart = 0
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TextBox1.SelectAll()
        TextBox1.Copy()
    End Sub

End Class
