''' <summary>The program started as a user starts it, in a process of its own.</summary>
Public Class StartTesty

    Private Shared Function Uruchom(baza As String, dom As String) As Process
        Dim start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JK_Import_RO6.exe") & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("OPTIMA_BAZA") = baza
        start.EnvironmentVariables("HOME") = dom
        Return Process.Start(start)
    End Function

    ''' <summary>xdotool's answer, e.g. the id of a window once it is shown.</summary>
    Private Shared Function Xdotool(argumenty As String) As String
        Using p = Process.Start(New ProcessStartInfo("timeout", "30 xdotool " & argumenty) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim wynik = p.StandardOutput.ReadToEnd.Trim
            p.WaitForExit()
            Return wynik
        End Using
    End Function

    <Fact>
    Sub Start_pokazuje_okno_glowne_i_zapisuje_Parametry2()
        Dim dom = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName
        Using p = Uruchom(Nowa_Baza(), dom)
            Try
                Assert.NotEqual("", Xdotool("search --sync --onlyvisible --name ""^SOLLAZO Import RO6$"""))
                ' Mono keeps the registry in files under HOME, written a few seconds after a change.
                Dim rejestr = IO.Path.Combine(dom, ".mono/registry/CurrentUser/software/jk/jk_import_ro6/values.xml")
                For i = 1 To 100
                    If IO.File.Exists(rejestr) Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.Contains("name=""Parametry2""", IO.File.ReadAllText(rejestr))
            Finally
                p.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Sub Start_bez_bazy_Optimy_pokazuje_blad_i_konczy_program()
        Using p = Uruchom("/brak/bazy.xml", IO.Path.GetTempPath)
            Try
                ' The message's text and its button are windows of their own; xdotool matches ASCII names only.
                Assert.NotEqual("", Xdotool("search --sync --onlyvisible --name ""^Brak po"""))
                ' Clicked again while the message is not yet taking input.
                For i = 1 To 10
                    Xdotool("mousemove --window " & Xdotool("search --onlyvisible --name ""^OK$""") & " 10 10 click 1")
                    If p.WaitForExit(3000) Then Exit For
                Next
                Assert.True(p.WaitForExit(30000))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

End Class
