''' <summary>
''' Runs the program end to end: silent mode as a separate mono process, the form through
''' Allgemein.main, and the form's buttons in this process. Each test checks what the started
''' program wrote, what the form shows and the Start and Ende lines in the log.
''' </summary>
<Collection("processrunas")>
Public Class StartTests
    <Fact>
    Sub silent_runs_the_program_in_its_working_directory_and_exits()
        Dim xarbeit As String = neuer_ordner()
        ' The word after the -c script becomes $0, so "eins" on the second line shows that the
        ' arguments reached the program.
        Dim xordner As String = programm_starten("programm=/bin/sh" & vbLf &
            "arguments=-c ""pwd > out.txt; echo $0 >> out.txt"" eins" & vbLf &
            "WorkingDirectory=" & xarbeit & vbLf & "wait_for_exit=1", "-silent")
        ' The pwd line shows that the program ran in WorkingDirectory, not in the copy's own
        ' folder.
        Assert.Equal(xarbeit & vbLf & "eins" & vbLf, File.ReadAllText(Path.Combine(xarbeit, "out.txt")))
        Dim xlog As String = File.ReadAllText(Path.Combine(xordner, "processrunas.log"))
        Assert.Contains(vbTab & "Start" & vbTab, xlog)
        Assert.Contains(vbTab & "Ende" & vbTab, xlog)
    End Sub

    <Fact>
    Sub start_shows_caption_version_program_and_arguments_and_logs_start()
        ini_laden("caption=Mein Titel" & vbLf & "programm=/bin/true" & vbLf & "arguments=-a b")
        Dim xlog As String = vlog_file_name
        ' The Logfile line is appended after ini_laden, so the Start line lands in the test's log
        ' only if main reads the INI again.
        File.AppendAllText(cl_h.programm_verzeichnis() & "processrunas.ini", vbLf & "Logfile=" & xlog)
        Dim xgesehen As String = ""
        ' Shown fires once the form is visible, and closing it there lets main return.
        AddHandler f.Shown, Sub()
                                xgesehen = f.Text & "|" & f.version_lbl.Text & "|" & f.Datei.Text & "|" & f.arguments.Text & "|" & f.Button1.Enabled
                                f.Close()
                            End Sub
        Allgemein.main()
        ' Button1.Enabled being True confirms that /bin/true passed every check.
        Assert.Equal("Mein Titel|Version 0.25|/bin/true|-a b|True", xgesehen)
        Assert.Contains(vbTab & "Start" & vbTab & "Mein Titel", File.ReadAllText(xlog))
    End Sub

    <Fact>
    Sub starten_runs_the_program_reports_its_exit_code_and_ends()
        Dim xarbeit As String = neuer_ordner()
        Dim xnach As String = nach_skript()
        ini_laden("wait_for_exit=1" & vbLf & "programm=/bin/sh" & vbLf & "arguments=-c ""pwd > out.txt; exit 3""" & vbLf &
                  "WorkingDirectory=" & xarbeit & vbLf & "run_programm_after=" & xnach)
        start_05()
        f.Show()
        ' wait_for_exit=1 arrives as a ticked WaitForExit box.
        Assert.True(f.WaitForExit.Checked)
        ' With waiting on, the click returns after the program exits, so exit code 3 is already in
        ' the status line.
        f.Button1.PerformClick()
        Assert.Equal(xarbeit & vbLf, File.ReadAllText(Path.Combine(xarbeit, "out.txt")))
        Assert.Equal("Programm Exitcode: 3", f.Status_Fehler.Text)
        Assert.Equal("Fertig!", f.Status.Text)
        Assert.Contains(vbTab & "Ende" & vbTab, log_lesen())
        Assert.True(f.Timer_ende.Enabled)
        ' run_programm_after runs after the program, and the helper waits up to 50 times 100 ms
        ' for the file it writes.
        Assert.True(datei_erscheint(xnach & ".lief"))
    End Sub

    <Fact>
    Sub browse_puts_the_chosen_program_into_the_path_field()
        Dim xprogramm As String = Path.Combine(neuer_ordner(), "programm.exe")
        File.WriteAllText(xprogramm, "")
        ini_laden("programm=/bin/true")
        start_05()
        f.Show()
        ' As a user does: type the file into "File name:" and press Open.
        dialog_bedienen(Sub(xform)
                            For Each xfeld As Control In xform.Controls
                                If xfeld.GetType() Is GetType(ComboBox) AndAlso xfeld.Text = "" Then xfeld.Text = xprogramm
                            Next
                            CType(xform.AcceptButton, Button).PerformClick()
                        End Sub)
        ' Button2 opens the file dialog that the timer answers.
        f.Button2.PerformClick()
        Assert.Equal(xprogramm, f.Datei.Text)
    End Sub

    <Fact>
    Sub paths_resolve_dot_dotdot_and_windir_and_the_logfile_follows_the_ini()
        Dim xexe As String = cl_h.programm_verzeichnis()
        Dim xwindir As String = neuer_ordner()
        File.WriteAllText(Path.Combine(xwindir, "p.sh"), "")
        ' windir is set for this process only and cleared in Finally.
        Environment.SetEnvironmentVariable("windir", xwindir)
        Try
            ' %windir% and %temp% expand from the environment, .\ resolves against the exe folder,
            ' and ..\ plus the folder's own name leads back to it.
            ini_laden("programm=%windir%\p.sh" & vbLf & "arguments=%temp%" & vbLf & "Logfile=.\pfad_test.log" & vbLf &
                      "WorkingDirectory=..\" & Path.GetFileName(Path.GetDirectoryName(xexe)))
            Assert.True(start_05())
            Assert.True(f.Button1.Enabled)
            ' The backslash after the expanded windir stays as written.
            Assert.Equal(xwindir & "\p.sh", vprogramm)
            Assert.Equal(Path.GetTempPath(), f.arguments.Text)
            Assert.Equal(Path.GetDirectoryName(xexe), vWorkingDirectory)
            ' The log file moves to the path the INI names.
            Assert.Equal(xexe & "pfad_test.log", vlog_file_name)
            Assert.Contains(vbTab & "Start" & vbTab, File.ReadAllText(vlog_file_name))
        Finally
            Environment.SetEnvironmentVariable("windir", Nothing)
            File.Delete(xexe & "pfad_test.log")
        End Try
    End Sub
End Class
