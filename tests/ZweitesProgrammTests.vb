''' <summary>
''' Covers programm_2: silent mode runs it after the first program, the silent text switches to
''' text_silent_2 when it starts, and interactive mode asks before starting it and cancels on No.
''' </summary>
<Collection("processrunas")>
Public Class ZweitesProgrammTests
    <Fact>
    Sub silent_runs_the_second_program_after_the_first_in_its_own_folder()
        Dim xeins As String = neuer_ordner()
        Dim xzwei As String = neuer_ordner()
        programm_starten("RunAsAdmin=0" & vbLf & "wait_for_exit=1" & vbLf &
            "programm=/bin/sh" & vbLf & "arguments=-c ""pwd > eins.txt""" & vbLf & "WorkingDirectory=" & xeins & vbLf &
            "programm_2=/bin/sh" & vbLf & "arguments_2=-c ""test -f " & xeins & "/eins.txt && pwd > zwei.txt && echo $0 >> zwei.txt"" zwei" & vbLf &
            "WorkingDirectory_2=" & xzwei, "-silent")
        Assert.Equal(xzwei & vbLf & "zwei" & vbLf, File.ReadAllText(Path.Combine(xzwei, "zwei.txt")))
    End Sub

    <Fact>
    Sub silent_shows_text_silent_2_when_the_second_program_starts()
        ini_laden("Silent=1" & vbLf & "RunAsAdmin=0" & vbLf & "programm=/bin/true" & vbLf & "text_silent=Erstes" & vbLf &
                  "programm_2=/bin/true" & vbLf & "text_silent_2=Zweites")
        start_05()
        f.Show()
        Assert.False(f.Datei.Visible)
        Assert.False(f.Button1.Visible)
        Assert.True(f.text_silent.Visible)
        Assert.Equal("Erstes", f.text_silent.Text)
        Dim cl_pr As New Class_procress_runas()
        ' Calling run_programm directly is enough to switch the silent text to the second
        ' program's text.
        Assert.True(cl_pr.run_programm())
        Assert.Equal("Zweites", f.text_silent.Text)
    End Sub

    <Fact>
    Sub interactive_asks_for_the_second_program()
        Dim xzwei As String = neuer_ordner()
        ini_laden("RunAsAdmin=0" & vbLf & "programm=/bin/true" & vbLf &
                  "programm_2=/bin/sh" & vbLf & "arguments_2=-c ""pwd > zwei.txt""" & vbLf & "WorkingDirectory_2=" & xzwei)
        start_05()
        f.Show()
        ' No answers the question, so the run stops with "Abbruch durch Benutzer." and the second
        ' program never writes.
        dialog_bedienen(Sub(xform) xform.DialogResult = DialogResult.No)
        f.Button1.PerformClick()
        Assert.Equal("Abbruch durch Benutzer.", f.Status_Fehler.Text)
        Assert.False(File.Exists(Path.Combine(xzwei, "zwei.txt")))
        dialog_bedienen(Sub(xform) xform.DialogResult = DialogResult.Yes)
        f.Button1.PerformClick()
        Assert.Equal("Fertig!", f.Status.Text)
        ' The second program is not awaited, so the test pauses before reading its file.
        Threading.Thread.Sleep(500)
        Assert.Equal(xzwei & vbLf, File.ReadAllText(Path.Combine(xzwei, "zwei.txt")))
    End Sub
End Class
