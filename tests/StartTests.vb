<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub MainOpensANewBeamAndCreatesTheSettingsFile()
        ' Removing the settings file lets the last assert show that Main creates it.
        If IO.File.Exists(SettingsFile) Then IO.File.Delete(SettingsFile)
        Dim title As String = "", entries As New List(Of String), cantilevers As Boolean = True
        Dim check As EventHandler = Nothing
        ' Main runs until its window goes, so this Idle handler reads the window Main opened and
        ' disposes it to let Main return.
        check = Sub(s, e)
                    RemoveHandler Application.Idle, check
                    Dim f As Form1 = Form1.DefInstance
                    title = f.Text
                    For Each entry As Object In f.ListBox1.Items
                        entries.Add(CStr(entry))
                    Next
                    cantilevers = f.CheckBox1.Checked Or f.CheckBox2.Checked
                    f.Dispose()
                End Sub
        AddHandler Application.Idle, check
        Main()
        Assert.Equal("CrossMaker - Nuevo 1", title)
        Assert.Equal({"1 =  1 m."}, entries)
        Assert.False(cantilevers)
        Assert.True(IO.File.Exists(SettingsFile))
    End Sub

End Class
