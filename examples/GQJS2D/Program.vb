' The outside program's part: it hands MyDll2D the path of the solver input to write (Get2DModel)
' and the path of the solver's result listing (ZuHeNeiLi), and prints what the calls give back.
' Both calls first run the licence check, which refuses on a machine without a licence and says
' so in a message box; a timer on this thread notes the box's text and closes it, so the example
' does not wait for a person.
Module Program
    Private ReadOnly Seen As New List(Of String)

    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If f.Modal Then
                Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Seen.Add(f.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(f))))
                f.Close()
                Exit For
            End If
        Next
    End Sub

    Private Sub Report(ByVal name As String, ByVal result As String)
        Console.WriteLine(name & " -> " & result)
        For Each s In Seen
            Console.WriteLine("  message box: " & s)
        Next
        Seen.Clear()
    End Sub

    Sub Main()
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        Dim docs = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Dim project = Path.Combine(docs, "Data", "GQJSSAVEBAK.GQA")
        If Not File.Exists(project) Then
            Directory.CreateDirectory(Path.GetDirectoryName(project))
            File.Copy(Path.Combine(here, "Data", "GQJSSAVEBAK.GQA"), project)
        End If
        Console.WriteLine("project file: " & project)
        Dim work = Path.Combine(Path.GetTempPath(), "GQJS2D.Example")
        Directory.CreateDirectory(work)
        Dim listing = Path.Combine(work, "GQJS.OUT")
        File.Copy(Path.Combine(here, "Data", "GQJS.OUT"), listing, True)
        Dim vbArrays() As String = {Path.Combine(work, "GQJS.gda"), listing, "", ""}
        If File.Exists(vbArrays(0)) Then File.Delete(vbArrays(0))

        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then
            Console.WriteLine("no display: a message box cannot open, so the calls raise instead")
        Else
            Dim timer As New Timer With {.Interval = 500}
            AddHandler timer.Tick, AddressOf CloseMessageBoxes
            timer.Start()
        End If
        Dim dll As New GQJS2D.MyDll2D()
        Try
            Dim ok = dll.Get2DModel(vbArrays)
            Report("Get2DModel", ok.ToString() & ", solver input " & If(File.Exists(vbArrays(0)), "written", "not written"))
        Catch ex As Exception
            Report("Get2DModel", "raised " & ex.GetType().Name & ": " & ex.Message)
        End Try
        Dim before = File.ReadAllText(listing)
        Try
            dll.ZuHeNeiLi(vbArrays, 0)
            Report("ZuHeNeiLi", "returned, result listing " & If(File.ReadAllText(listing) = before, "unchanged", "extended"))
        Catch ex As Exception
            Report("ZuHeNeiLi", "raised " & ex.GetType().Name & ": " & ex.Message)
        End Try
    End Sub
End Module
