Imports Microsoft.Win32

<Collection("processrunas")>
Public Class BedingungenTests
    ''' <summary>
    ''' start_01 and start_05 with programm=/bin/true and the lines xini; True when Starten stays enabled.
    ''' </summary>
    Private Function bedingung(ByVal xini As String) As Boolean
        ' ini_laden resets the module state and runs start_01, and programm=/bin/true names an
        ' existing program, so the conditions in xini decide the result.
        ini_laden("programm=/bin/true" & vbLf & xini)
        ' start_05 returns True even when a condition fails, because a failure shows only in
        ' Button1.Enabled and the status line.
        Assert.True(start_05())
        bedingung = f.Button1.Enabled
    End Function

    <Fact>
    Sub interactive_shows_and_logs_every_failed_condition_and_disables_starten()
        ' Three conditions fail at once, and in interactive mode every one of them is logged, not
        ' just the first.
        Assert.False(bedingung("If_Windows_Architecture_64bit=0" & vbLf & "if_computername=keiner;anderer" & vbLf & "If_procress_running=kein_prozess"))
        ' The red status line holds the last failure, the process check, while the log keeps all
        ' three messages.
        Assert.Equal(Color.Red, f.Status_Fehler.ForeColor)
        Assert.Equal("Process 'kein_prozess' läuft nicht.", f.Status_Fehler.Text)
        Dim xlog As String = log_lesen()
        Assert.Contains("Kann nur auf 64-bit Betriebsystem aufgerufen werden.", xlog)
        Assert.Contains("Computer '" & Class_h_environment.computer() & "' nicht in Liste der Computernamen.", xlog)
        Assert.Contains("Process 'kein_prozess' läuft nicht.", xlog)

        ' On the 64-bit machine these tests expect, switching off 32 bit and listing this computer
        ' lets every condition pass, and the status line ends empty.
        Assert.True(bedingung("If_Windows_Architecture_32bit=0" & vbLf & "if_computername=" & Class_h_environment.computer()))
        Assert.Equal("", f.Status_Fehler.Text)
    End Sub

    <Fact>
    Sub silent_ends_at_the_first_failed_condition_and_starts_run_programm_after()
        Dim xnach As String = nach_skript()
        ' if_not_computername lists this computer, so it fails first; in silent mode that ends the
        ' checks before if_username, and the program never starts.
        Dim xordner As String = programm_starten("programm=/bin/sh" & vbLf & "arguments=-c ""touch lief.txt""" & vbLf &
            "if_not_computername=" & Class_h_environment.computer() & vbLf & "if_username=niemand" & vbLf &
            "run_programm_after=" & xnach, "-silent")
        Dim xlog As String = File.ReadAllText(Path.Combine(xordner, "processrunas.log"))
        Assert.Contains("in Liste der gesperrten Computernamen.", xlog)
        ' No "niemand" in the log proves the username check was skipped.
        Assert.DoesNotContain("niemand", xlog)
        ' No Ende line means the main program never ran, which lief.txt confirms.
        Assert.DoesNotContain("Ende", xlog)
        Assert.False(File.Exists(Path.Combine(xordner, "lief.txt")))
        ' run_programm_after still runs although the main program did not.
        Assert.True(datei_erscheint(xnach & ".lief"))
    End Sub

    <Fact>
    Sub lists_are_separated_by_semicolons()
        Dim xcomputer As String = Class_h_environment.computer()
        Dim xuser As String = Class_h_environment.User()
        ' Names match without regard to case, so this computer's name in upper case still matches.
        Assert.True(bedingung("if_computername=pc1;" & UCase(xcomputer) & ";pc2"))
        ' Entries compare whole, so the name with an extra x matches nothing.
        Assert.False(bedingung("if_computername=pc1;" & xcomputer & "x"))
        ' For if_not_computername, this computer in any position of the list fails it.
        Assert.False(bedingung("if_not_computername=pc1;" & xcomputer))
        Assert.True(bedingung("if_username=niemand;" & xuser))
        Assert.False(bedingung("if_username=niemand"))
        Assert.False(bedingung("if_not_username=" & xuser & ";niemand"))

        Dim xordner As String = neuer_ordner()
        Dim xa As String = Path.Combine(xordner, "a.txt")
        Dim xb As String = Path.Combine(xordner, "b.txt")
        File.WriteAllText(xa, "")
        File.WriteAllText(xb, "")
        Dim xfehlt As String = Path.Combine(xordner, "fehlt.txt")
        ' The trailing semicolon leaves an empty entry, and the check passes anyway.
        Assert.True(bedingung("if_file_exists=" & xa & ";" & xb & ";"))
        Assert.False(bedingung("if_file_exists=" & xa & ";" & xfehlt & ";"))
        ' The log names the missing file itself.
        Assert.Contains("Datei '" & xfehlt & "' nicht vorhanden.", log_lesen())
        Assert.True(bedingung("if_not_file_exists=" & xfehlt & ";"))
        ' if_not_file_exists fails as soon as one listed file exists, here b.txt.
        Assert.False(bedingung("if_not_file_exists=" & xfehlt & ";" & xb))
        ' The numbered key if_file_exists_2 is checked too, and its missing file fails the
        ' conditions.
        Assert.False(bedingung("if_file_exists_2=" & xfehlt))
    End Sub

    <Fact>
    Sub windows_version_list_and_bounds()
        Dim xversion As String = Class_h_environment.OSVersion()
        Dim xmajor As Integer = Environment.OSVersion.Version.Major
        ' if_Windows_version is a list of exact versions, and one match is enough.
        Assert.True(bedingung("if_Windows_version=5.1;" & xversion))
        Assert.False(bedingung("if_Windows_version=5.1;5.2"))
        ' The bound is strict: with major 10, "9.9" is below the current version and passes, while
        ' the current version itself fails as too low.
        Assert.True(bedingung("if_Windows_version_higher=" & (xmajor - 1) & ".9"))
        Assert.False(bedingung("if_Windows_version_higher=" & xversion))
        Assert.Contains("' zu niedrig.", log_lesen())
        ' Likewise, with major 10, "11.0" passes as an upper bound and the current version fails
        ' as too high.
        Assert.True(bedingung("if_Windows_version_lower=" & (xmajor + 1) & ".0"))
        Assert.False(bedingung("if_Windows_version_lower=" & xversion))
        Assert.Contains("' zu hoch.", log_lesen())

        Dim xkultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under en-US the point in "11.0" must still give 11, so the bound is read the same
        ' whatever the thread culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.True(bedingung("if_Windows_version_lower=" & (xmajor + 1) & ".0"))
            Assert.Equal(xmajor + 1, vIf_Windows_Version_lower)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = xkultur
        End Try
    End Sub

    <Fact>
    Sub registry_conditions()
        ' A unique key under HKEY_CURRENT_USER keeps each run apart, and the Finally block deletes
        ' it.
        Dim xpfad As String = "Software\processrunas_test_" & Guid.NewGuid().ToString("N")
        Dim xkey As RegistryKey = Registry.CurrentUser.CreateSubKey(xpfad)
        xkey.SetValue("Name", "abc")
        xkey.SetValue("Version", "1.10")
        xkey.Close()
        Try
            Dim xhkcu As String = "HKEY_CURRENT_USER\" & xpfad
            ' Path, key and value form one condition that holds when the named value has exactly
            ' this text.
            Assert.True(bedingung("if_registry_path=" & xhkcu & vbLf & "if_registry_key=Name" & vbLf & "if_registry_value=abc"))
            Assert.False(bedingung("if_registry_path=" & xhkcu & vbLf & "if_registry_key=Name" & vbLf & "if_registry_value=xyz"))
            ' A failed registry condition colours the status line navy, not red.
            Assert.Equal(Color.Navy, f.Status_Fehler.ForeColor)
            ' The logged message shows the path without the HKEY_CURRENT_USER prefix.
            Assert.Contains("Registry Key '" & xpfad & "\Name=xyz' nicht vorhanden.", log_lesen())
            ' The key Fehlt does not exist under this path, so the condition fails.
            Assert.False(bedingung("if_registry_path=" & xpfad & vbLf & "if_registry_key=Fehlt" & vbLf & "if_registry_value=abc"))
            ' The if_not set is the inverse: a matching value fails it and a missing key passes
            ' it.
            Assert.False(bedingung("if_not_registry_path=" & xhkcu & vbLf & "if_not_registry_key=Name" & vbLf & "if_not_registry_value=abc"))
            Assert.True(bedingung("if_not_registry_path=" & xhkcu & vbLf & "if_not_registry_key=Fehlt" & vbLf & "if_not_registry_value=abc"))
            ' if_and_registry adds a second test that must also hold, and Version is 1.10, not
            ' 2.0, so the whole fails.
            Assert.False(bedingung("if_registry_path=" & xhkcu & vbLf & "if_registry_key=Name" & vbLf & "if_registry_value=abc" & vbLf &
                                   "if_and_registry_path=" & xhkcu & vbLf & "if_and_registry_key=Version" & vbLf & "if_and_registry_value=2.0"))
            ' The _2 set is checked in the same way as the first.
            Assert.False(bedingung("if_registry_path_2=" & xhkcu & vbLf & "if_registry_key_2=Name" & vbLf & "if_registry_value_2=xyz"))

            ' 64-bit machine: the _64bit values replace the others field by field.
            Assert.True(bedingung("if_registry_path=Software\gibt_es_nicht" & vbLf & "if_registry_key=Name" & vbLf & "if_registry_value=abc" & vbLf &
                                  "if_registry_path_64bit=" & xhkcu))
            ' Only the value is replaced here, so the stored abc no longer matches xyz.
            Assert.False(bedingung("if_registry_path=" & xhkcu & vbLf & "if_registry_key=Name" & vbLf & "if_registry_value=abc" & vbLf &
                                   "if_registry_value_64bit=xyz"))

            ' if_registry_value_lower: a higher version in the registry fails if_not_registry too.
            Dim xlower As String = "if_registry_value_lower=1" & vbLf & "if_not_registry_path=" & xhkcu & vbLf & "if_not_registry_key=Version" & vbLf
            ' With if_registry_value_lower, 1.10 in the registry is newer than 1.2 because part 10
            ' beats 2, so the if_not condition fails with "aktueller".
            Assert.False(bedingung(xlower & "if_not_registry_value=1.2"))
            Assert.Contains("Registry Key '" & xpfad & "\Version=1.10' aktueller.", f.Status_Fehler.Text)
            ' 1.10 is lower than 1.11, so the condition passes.
            Assert.True(bedingung(xlower & "if_not_registry_value=1.11"))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(xpfad)
        End Try
    End Sub

    <Fact>
    Sub check_registry_value_lower_compares_versions_part_by_part()
        ' ini_laden("") gives a fresh log file, so the log read below holds only this test's
        ' messages.
        ini_laden("")
        Dim cl_pr As New Class_procress_runas()
        ' Parts compare as numbers: 2 is less than 10, so 1.2 is lower than 1.10.
        Assert.True(cl_pr.check_registry_value_lower("1.2", "1.10"))
        Assert.False(cl_pr.check_registry_value_lower("1.10", "1.10"))
        Assert.False(cl_pr.check_registry_value_lower("1.10", "1.2"))
        ' 1.2 counts as lower than 1.2.1, but 1.2.0 does not count as lower than 1.2.
        Assert.True(cl_pr.check_registry_value_lower("1.2", "1.2.1"))
        Assert.False(cl_pr.check_registry_value_lower("1.2.0", "1.2"))
        ' A part that is not a number gives False and is logged.
        Assert.False(cl_pr.check_registry_value_lower("1.a", "1.10"))
        Assert.Contains("Nicht numerisch: value=1.a", log_lesen())
    End Sub

    <Fact>
    Sub process_running_conditions()
        ' A copy of sleep under a unique name gives a process that only this test starts.
        Dim xprogramm As String = Path.Combine(neuer_ordner(), "prtschlaf")
        File.Copy("/bin/sleep", xprogramm)
        Process.Start("chmod", "+x " & xprogramm).WaitForExit()
        ' The process sleeps 60 seconds, and the 300 ms pause lets it appear before the checks.
        Using xp As Process = Process.Start(xprogramm, "60")
            Threading.Thread.Sleep(300)
            Try
                Assert.True(bedingung("If_procress_running=prtschlaf"))
                ' Names match without regard to case and with or without .exe, so PRTSCHLAF.exe
                ' finds prtschlaf.
                Assert.False(bedingung("If_procress_not_running=PRTSCHLAF.exe"))
                Assert.Equal("Process 'PRTSCHLAF.exe' läuft.", f.Status_Fehler.Text)
                Assert.False(bedingung("If_procress_not_running_2=prtschlaf"))
            Finally
                xp.Kill()
                xp.WaitForExit()
            End Try
        End Using
        ' After Kill and WaitForExit the process is gone, so both results swap.
        Assert.False(bedingung("If_procress_running=prtschlaf"))
        Assert.True(bedingung("If_procress_not_running=prtschlaf"))
    End Sub
End Class
