' Checks launch conditions, then starts a main program, an optional second program and a follow-up
' program, optionally under other credentials. run_programm drives the run: it reads the file and
' arguments from the form f, expands placeholders, tests registry and process conditions through
' check_registry and check_process, starts the programs and ends through exit_programm. Each
' check_ function reports a failing condition through status_fehler_show and write_log and returns
' False. State lives in module-level v-prefixed settings, several of which the checks rewrite in
' place, and in the controls of f.
Imports Microsoft.Win32

Public Class Class_procress_runas

    ''' <summary>
    ''' Shows a normal status line on f.Status, in red when xerror is set and black otherwise.
    ''' Application.DoEvents lets the label repaint at once, even when the caller goes on to block
    ''' the UI thread, for example in WaitForExit.
    ''' </summary>
    Sub status_show(ByVal xtext As String, ByVal xerror As Boolean)
        If xerror Then
            f.Status.ForeColor = Color.Red
        Else
            f.Status.ForeColor = Color.Black
        End If

        f.Status.Text = xtext

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Error-line counterpart of status_show, writing to f.Status_Fehler in red or navy.
    ''' run_programm clears it by passing an empty text with xerror True.
    ''' </summary>
    Sub status_fehler_show(ByVal xtext As String, ByVal xerror As Boolean)
        If xerror Then
            f.Status_Fehler.ForeColor = Color.Red
        Else
            f.Status_Fehler.ForeColor = Color.Navy
        End If

        f.Status_Fehler.Text = xtext

        Application.DoEvents()
    End Sub

    Sub start()

    End Sub

    ''' <summary>
    ''' Starts the follow-up program, if one is configured, as the current user, because no
    ''' credentials are set on its StartInfo. A failed start is logged and the run goes on; the
    ''' outer handler swallows anything else.
    ''' </summary>
    Sub run_programm_after()
        Try
            If vrun_programm_after <> "" Then
                Dim procError As System.Diagnostics.Process = New System.Diagnostics.Process()
                procError.StartInfo.FileName = vrun_programm_after
                Try
                    procError.Start()
                Catch ex As Exception
                    Call write_log(vlog_eventlog, vlog_file, False, True, "exit_programm()", "run_programm_after", "Programm '" & vrun_programm_after & "' konnte nicht gestartet werden (" & Err.Description & ").")
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Final step of every run: it hides the progress bar, waits, starts the follow-up program,
    ''' logs the end and enables Timer_ende. Thread.Sleep counts milliseconds, so a vShowSeconds of
    ''' 2000 gives a pause of 3000 ms.
    ''' </summary>
    Sub exit_programm()
        f.ProgressBar1.Visible = False

        Try
            System.Threading.Thread.Sleep(1000 + vShowSeconds)
        Catch ex As Exception
        End Try
        Call run_programm_after()

        Call write_log(vlog_eventlog, vlog_file, False, False, "Ende", "", "")

        f.Timer_ende.Enabled = True
    End Sub

    ''' <summary>
    ''' ok starts False and becomes True when any supplied condition holds, so a call with both
    ''' names empty returns False. run_programm always passes one name and one empty string, so
    ''' there the result reflects that single condition.
    ''' </summary>
    Function check_process(ByVal xprocess_running As String, ByVal xprocess_not_running As String) As Boolean
        Dim ok As Boolean = False
        Dim s2 As String

        ' Passes when at least one running process matches the name. See process_running for how
        ' ".exe" and case are handled.
        If xprocess_running <> "" Then
            If Not process_running(xprocess_running) Then
                s2 = "Process '" & xprocess_running & "' läuft nicht."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_process()", "", s2)
            Else
                ok = True
            End If
        End If
        ' Passes only when no process of that name is running.
        If xprocess_not_running <> "" Then
            If process_running(xprocess_not_running) Then
                s2 = "Process '" & xprocess_not_running & "' läuft."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_process()", "", s2)
            Else
                ok = True
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Works like check_process but with file existence: ok is True when any supplied condition
    ''' holds, and False when both paths are empty.
    ''' </summary>
    Function check_file_exists(ByVal xfile_exists As String, ByVal xfile_not_exists As String) As Boolean
        Dim ok As Boolean = False
        Dim s2 As String

        If xfile_exists <> "" Then
            If Not System.IO.File.Exists(xfile_exists) Then
                s2 = "Datei '" & xfile_exists & "' nicht vorhanden."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_file_exists()", "", s2)
            Else
                ok = True
            End If
        End If
        If xfile_not_exists <> "" Then
            If System.IO.File.Exists(xfile_not_exists) Then
                s2 = "Datei '" & xfile_not_exists & "' vorhanden."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_file_exists()", "", s2)
            Else
                ok = True
            End If
        End If

        Return ok
    End Function

    Function check_computername() As Boolean
        Dim ok As Boolean = True
        Dim s2 As String = ""

        If vIf_computername <> "" Then
            ' A trailing ";" makes the last entry match the ";" + name + ";" search below, and the
            ' leading ";" keeps "C2" from matching inside "PC2". The setting itself is changed, so
            ' later calls do not append again. Example: "PC1;PC2" becomes "PC1;PC2;" and "pc2"
            ' matches case-insensitively.
            If Right(vIf_computername, 1) <> ";" Then
                vIf_computername &= ";"
            End If
            If InStr(";" & LCase(vIf_computername), ";" & LCase(computer() & ";")) = 0 Then
                s2 = "Computer '" & computer() & "' nicht in Liste der Computernamen."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_computername()", "", s2)
                ok = False
            End If
        End If

        If vIf_not_computername <> "" Then
            If Right(vIf_not_computername, 1) <> ";" Then
                vIf_not_computername &= ";"
            End If
            If InStr(";" & LCase(vIf_not_computername), ";" & LCase(computer() & ";")) > 0 Then
                s2 = "Computer '" & computer() & "' in Liste der gesperrten Computernamen."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_computername()", "", s2)
                ok = False
            End If
        End If

        Return ok
    End Function


    ''' <summary>
    ''' Works like check_computername, but the search text is the user name plus ";" with no leading
    ''' separator. Example: "anna;bob" becomes "anna;bob;", and user "BOB" is found as "bob;".
    ''' </summary>
    Function check_username() As Boolean
        Dim ok As Boolean = True
        Dim s2 As String = ""

        If vIf_username <> "" Then
            If Right(vIf_username, 1) <> ";" Then
                vIf_username &= ";"
            End If
            If InStr(LCase(vIf_username), LCase([user]() & ";")) = 0 Then
                s2 = "User '" & [user]() & "' nicht in Liste der Usernamen."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_username()", "", s2)
                ok = False
            End If
        End If

        ' Refusal list: any match of name plus ";" fails the check. The setting gets a ";"
        ' appended once, in the same way as the allow list.
        If vIf_not_username <> "" Then
            If Right(vIf_not_username, 1) <> ";" Then
                vIf_not_username &= ";"
            End If
            If InStr(LCase(vIf_not_username), LCase([user]() & ";")) > 0 Then
                s2 = "User '" & [user]() & "' in Liste der gesperrten Usernamen."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_username()", "", s2)
                ok = False
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Matches OSVersion() plus ";" in the list, ignoring case. Example: "6.1;10.0" becomes
    ''' "6.1;10.0;", and OS "6.1" passes.
    ''' </summary>
    Function check_WindowsVersion() As Boolean
        Dim ok As Boolean = True
        Dim s2 As String = ""

        If vIf_Windows_version <> "" Then
            If Right(vIf_Windows_version, 1) <> ";" Then
                vIf_Windows_version &= ";"
            End If
            If InStr(LCase(vIf_Windows_version), LCase(OSVersion() & ";")) = 0 Then
                s2 = "Windows Version '" & OSVersion() & "' nicht in Liste der Windows Versionen."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_WindowsVersion()", "", s2)
                ok = False
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' A setting of 0 disables the test. Otherwise the OS version must be strictly greater: with a
    ''' setting of 6.0, OS "6.1" passes and "6.0" fails.
    ''' </summary>
    Function check_WindowsVersion_higher() As Boolean
        Dim ok As Boolean = True
        Dim s As String
        Dim s2 As String = ""

        If vIf_Windows_Version_higher = 0 Then
            'Nicht prüfen
        Else
            s = OSVersion()
            ' OSVersion joins major and minor with a dot, which the invariant culture reads as the
            ' decimal separator whatever the system's culture. Example: "6.1" reads as 6.1.
            If Double.Parse(s, Globalization.CultureInfo.InvariantCulture) <= vIf_Windows_Version_higher Then
                s2 = "Windows Version '" & OSVersion() & "' zu niedrig."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_WindowsVersion_higher()", "", s2)
                ok = False
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Mirror of check_WindowsVersion_higher: a setting of 0 disables it, and otherwise the OS
    ''' version must be strictly below. With a setting of 6.2, OS "6.1" passes and "6.2" fails.
    ''' </summary>
    Function check_WindowsVersion_lower() As Boolean
        Dim ok As Boolean = True
        Dim s As String
        Dim s2 As String = ""

        If vIf_Windows_Version_lower = 0 Then
            'Nicht prüfen
        Else
            s = OSVersion()
            If Double.Parse(s, Globalization.CultureInfo.InvariantCulture) >= vIf_Windows_Version_lower Then
                s2 = "Windows Version '" & OSVersion() & "' zu hoch."
                status_fehler_show(s2, True)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_WindowsVersion_lower()", "", s2)
                ok = False
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Reads the value xkey under xpath, looking in HKEY_LOCAL_MACHINE first and in
    ''' HKEY_CURRENT_USER only when the key is absent there. xpath must already lack the hive
    ''' prefix, which run_programm strips. The value is compared as text. xnot selects a "must not
    ''' equal" test instead of a "must equal" test.
    ''' </summary>
    Function check_registry(ByVal xpath As String, ByVal xkey As String, ByVal xvalue As String, ByVal xnot As Boolean) As Boolean
        Dim ok As Boolean = True
        Dim key As RegistryKey
        Dim s4 As String = ""
        Dim s2 As String
        Dim s3 As String

        Try
            key = Registry.LocalMachine.OpenSubKey(xpath)
            If Not key Is Nothing Then
                ' GetValue returns an Object, which is converted to String on assignment. A DWORD
                ' 5 becomes "5", and a missing value leaves Nothing, which VB compares as equal to
                ' "".
                s4 = key.GetValue(xkey)
            Else
                key = Registry.CurrentUser.OpenSubKey(xpath)
                If Not key Is Nothing Then
                    s4 = key.GetValue(xkey)
                End If
            End If
            ' When neither hive has the path, this Close raises, and the handler below leaves s4
            ' empty. Any read error therefore acts as an empty value.
            key.Close()
        Catch ex As Exception
            s4 = ""
        End Try

        ' Negative test: it fails on an exact text match. With vif_registry_value_lower set, it
        ' also fails when the stored version is newer than xvalue. That newer case is shown but
        ' not logged.
        If xnot Then
            If xvalue = s4 Then
                s2 = "Registry Key '" & xpath & "\" & xkey & "=" & xvalue & "' vorhanden."
                status_fehler_show(s2, False)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "", s2)
                ok = False
            Else
                If vif_registry_value_lower Then
                    If check_registry_value_lower(xvalue, s4) Then
                        s2 = "Registry Key '" & xpath & "\" & xkey & "=" & s4 & "' aktueller."
                        status_fehler_show(s2, False)
                        ok = False
                    End If
                End If
            End If
        End If

        ' Positive test: it fails unless the stored text equals xvalue exactly, so "1.0" and
        ' "1.00" differ.
        If Not xnot Then
            If xvalue <> s4 Then
                s3 = "Registry Key '" & xpath & "\" & xkey & "=" & xvalue & "' nicht vorhanden."
                status_fehler_show(s3, False)
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "", s3)
                ok = False
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Returns True when the dotted version xvalue is lower than xvalue_reg. An empty, non-numeric
    ''' or comma-containing part, or any error, gives False. Each part is padded to five digits, and
    ''' the shorter version is padded with "00000" blocks, so both strings have the same length and
    ''' a plain string comparison orders them numerically.
    ''' </summary>
    Function check_registry_value_lower(ByVal xvalue As String, ByVal xvalue_reg As String) As Boolean
        Dim ergebnis As Boolean
        Dim laenge As Integer
        Dim a() As String
        Dim alaenge As Integer
        Dim i As Integer
        Dim s As String
        Dim b() As String
        Dim blaenge As Integer
        Dim k As Integer
        Dim sreg As String
        Dim sreg2 As String
        Dim pk As Integer

        ergebnis = False

        Try
            If xvalue = "" Then
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "value=''")
                GoTo gehezu_ende
            End If
            If xvalue_reg = "" Then
                Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "value_reg=''")
                GoTo gehezu_ende
            End If

            ' Validates every part of xvalue. IsNumeric alone would accept "1,5" in some cultures,
            ' so commas are rejected separately.
            a = Split(xvalue, ".")
            alaenge = 0
            For i = 0 To UBound(a)
                s = a(i)
                If Not IsNumeric(s) Then
                    Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "Nicht numerisch: value=" & xvalue)
                    GoTo gehezu_ende
                End If
                If InStr(s, ",") > 0 Then
                    Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "Ungültiges Zeichen ',': value=" & xvalue)
                    GoTo gehezu_ende
                End If
                alaenge += 1
            Next
            b = Split(xvalue_reg, ".")
            blaenge = 0
            For k = 0 To UBound(b)
                s = b(k)
                If Not IsNumeric(s) Then
                    Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "Nicht numerisch: value_reg=" & xvalue_reg)
                    GoTo gehezu_ende
                End If
                If InStr(s, ",") > 0 Then
                    Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "Ungültiges Zeichen ',': value_reg=" & xvalue_reg)
                    GoTo gehezu_ende
                End If
                blaenge += 1
            Next

            ' laenge is the larger part count. Both padding loops below run laenge - count + 1
            ' times, so each string ends up (laenge + 1) * 5 characters long.
            laenge = 0
            If blaenge > alaenge Then
                laenge = blaenge
            Else
                laenge = alaenge
            End If

            ' Example: xvalue "1.2" and xvalue_reg "1.10" give laenge 2. sreg becomes
            ' "00001"+"00010"+"00000", and sreg2 becomes "00001"+"00002"+"00000".
            sreg = ""
            For pk = 0 To UBound(b)
                sreg = sreg & Format(CInt(b(pk)), "00000")
            Next pk
            For pk = 0 To laenge - blaenge
                sreg = sreg & "00000"
            Next pk
            sreg2 = ""
            For pk = 0 To UBound(a)
                sreg2 = sreg2 & Format(CInt(a(pk)), "00000")
            Next pk
            For pk = 0 To laenge - alaenge
                sreg2 = sreg2 & "00000"
            Next pk

            ' In the example, "000010000200000" < "000010001000000", so the function returns True:
            ' the registry value is newer.
            If sreg2 < sreg Then
                ergebnis = True

                Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "value '" & xvalue & "' < value_reg '" & xvalue_reg & "'")
                GoTo gehezu_ende
            End If
        Catch ex As Exception
            ergebnis = False
            Call write_log(vlog_eventlog, vlog_file, False, False, "check_registry()", "check_registry_value_lower()", "value '" & xvalue & "' / value_reg '" & xvalue_reg & "': " & Err.Description)
        End Try
gehezu_ende:
        check_registry_value_lower = ergebnis
    End Function

    ''' <summary>
    ''' Loops forever on its own background thread. It ends through new_thread.Abort in run_programm,
    ''' whose exception is swallowed, or with the program.
    ''' </summary>
    Sub update_progressbar()
        Try
            While True
                f.ProgressBar1.Refresh()
                System.Threading.Thread.Sleep(100)
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole launch and returns True only when every step succeeded, including any second
    ''' program. Every early exit jumps to gehezu_ende with ergebnis still False. In silent mode,
    ''' most failures before the second program also call exit_programm.
    ''' </summary>
    Function run_programm() As Boolean
        Dim new_thread As System.Threading.Thread = Nothing
        Dim ergebnis As Boolean = False
        Dim s As String

        ' Clears both status lines before the run.
        Call status_show("", False)
        Call status_fehler_show("", True)

        Dim windir As String
        windir = specialfolder_windir()
        Dim sysdir As String
        sysdir = specialfolder_sysdir()

        ' With no file chosen, nothing is started. A silent run ends through exit_programm, while
        ' an interactive run returns False and leaves the form open.
        If Len(f.Datei.Text) = 0 Then
            s = "Es wurde keine Datei gewählt."
            status_fehler_show(s, True)
            Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "", s)
            If vsilent Then
                Call exit_programm()
            End If
        Else
            vprogramm = f.Datei.Text

            ' The placeholders are replaced as exact, case-sensitive text, so "%WINDIR%" stays as
            ' typed.
            If InStr(vprogramm, "%windir%") > 0 Then
                vprogramm = Replace(vprogramm, "%windir%", windir)
            End If
            If InStr(vprogramm, "%sysdir%") > 0 Then
                vprogramm = Replace(vprogramm, "%sysdir%", sysdir)
            End If

            If exists(vprogramm) = False Then
                s = "Die Datei '" & vprogramm & "' wurde nicht gefunden."
                status_fehler_show(s, True)
                Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "", s)
                If vsilent Then
                    Call exit_programm()
                End If
            Else
                varguments = ""
                If Len(f.arguments.Text) > 0 Then
                    varguments = f.arguments.Text
                End If

                Dim waitforexit As Boolean = f.WaitForExit.Checked

                ' Each registry condition applies only when path, key and value are all set. Both
                ' hive prefixes are stripped because check_registry searches HKEY_LOCAL_MACHINE
                ' and then HKEY_CURRENT_USER itself. The stripped path is written back into the
                ' setting.
                If vif_not_registry_path <> "" And vif_not_registry_key <> "" And vif_not_registry_value <> "" Then
                    'HKEY_LOCAL_MACHINE raus
                    vif_not_registry_path = Replace(vif_not_registry_path, "HKEY_LOCAL_MACHINE\", "")
                    vif_not_registry_path = Replace(vif_not_registry_path, "HKEY_CURRENT_USER\", "")
                    If check_registry(vif_not_registry_path, vif_not_registry_key, vif_not_registry_value, True) = False Then
                        ' When a second program is configured, a failed condition here only
                        ' returns False, without calling exit_programm.
                        If vprogramm_2 = "" And vsilent Then
                            Call exit_programm()
                        End If
                        GoTo gehezu_ende
                    End If
                End If
                If vif_registry_path <> "" And vif_registry_key <> "" And vif_registry_value <> "" Then
                    'HKEY_LOCAL_MACHINE raus
                    vif_registry_path = Replace(vif_registry_path, "HKEY_LOCAL_MACHINE\", "")
                    vif_registry_path = Replace(vif_registry_path, "HKEY_CURRENT_USER\", "")
                    If check_registry(vif_registry_path, vif_registry_key, vif_registry_value, False) = False Then
                        If vprogramm_2 = "" And vsilent Then
                            Call exit_programm()
                        End If
                        GoTo gehezu_ende
                    End If
                End If
                ' This third condition is also a positive equality test, so the value here and
                ' vif_registry_value must both match.
                If vif_and_registry_path <> "" And vif_and_registry_key <> "" And vif_and_registry_value <> "" Then
                    'HKEY_LOCAL_MACHINE raus
                    vif_and_registry_path = Replace(vif_and_registry_path, "HKEY_LOCAL_MACHINE\", "")
                    vif_and_registry_path = Replace(vif_and_registry_path, "HKEY_CURRENT_USER\", "")
                    If check_registry(vif_and_registry_path, vif_and_registry_key, vif_and_registry_value, False) = False Then
                        If vprogramm_2 = "" And vsilent Then
                            Call exit_programm()
                        End If
                        GoTo gehezu_ende
                    End If
                End If

                If vIf_procress_running <> "" Then
                    If check_process(vIf_procress_running, "") = False Then
                        If vprogramm_2 = "" And vsilent Then
                            Call exit_programm()
                        End If
                        GoTo gehezu_ende
                    End If
                End If
                If vIf_procress_not_running <> "" Then
                    If check_process("", vIf_procress_not_running) = False Then
                        If vprogramm_2 = "" And vsilent Then
                            Call exit_programm()
                        End If
                        GoTo gehezu_ende
                    End If
                End If

                ' The refresh thread is a background thread, so it cannot keep the process alive.
                ' A failure to start it does not stop the launch.
                Try
                    f.ProgressBar1.Visible = True

                    new_thread = New System.Threading.Thread(AddressOf update_progressbar)
                    new_thread.IsBackground = True
                    new_thread.Start()
                Catch ex As Exception
                End Try

                Try
                    Dim procWork As System.Diagnostics.Process = New System.Diagnostics.Process()
                    procWork.StartInfo.FileName = vprogramm
                    If varguments <> "" Then
                        procWork.StartInfo.Arguments = varguments
                    End If

                    procWork.StartInfo.WorkingDirectory = vWorkingDirectory

                    ' Starting with a UserName requires UseShellExecute False, otherwise
                    ' Process.Start refuses the credentials. The password comes from
                    ' LoadSecureString(vpwd).
                    If vRunAsAdmin Then
                        procWork.StartInfo.UserName = vuser
                        procWork.StartInfo.Domain = vdomain
                        procWork.StartInfo.Password = LoadSecureString(vpwd)
                        procWork.StartInfo.UseShellExecute = False
                    End If
                    Try
                        procWork.Start()
                    Catch ex As Exception
                        s = "proc_start(): " & Err.Description
                        status_fehler_show(s, True)
                        Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "", s)
                        If vsilent Then
                            Call exit_programm()
                        End If
                        ' A failed start also stops the progress thread, which would otherwise
                        ' keep refreshing.
                        Try
                            new_thread.Abort()
                        Catch ex2 As Exception
                        End Try
                        GoTo gehezu_ende
                    End Try
                    ' WaitForExit blocks the UI thread, and meanwhile the background thread keeps
                    ' the bar repainting. ExitCode is read only after waiting, since a running
                    ' process has no exit code yet.
                    Try
                        If waitforexit Then procWork.WaitForExit()
                    Catch ex As Exception
                    End Try
                    Try
                        If waitforexit Then
                            ' A non-zero exit code is reported and logged, but the run continues
                            ' and can still return True.
                            If procWork.ExitCode <> 0 Then
                                s = "Programm Exitcode: " & procWork.ExitCode
                                status_fehler_show(s, True)
                                Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "", s)
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                Catch ex As Exception
                    s = Err.Description
                    status_fehler_show(s, True)
                    Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "", s)
                    If vsilent Then
                        Call exit_programm()
                    End If
                    GoTo gehezu_ende
                End Try

                ' The second program is started without an existence check, so a bad path fails
                ' inside Start and is handled by the Catch below.
                If vprogramm_2 <> "" Then
                    If InStr(vprogramm_2, "%windir%") > 0 Then
                        vprogramm_2 = Replace(vprogramm_2, "%windir%", windir)
                    End If
                    ' An interactive run asks before starting the second program, and "No" ends
                    ' with False. A silent run that did not wait pauses 1000 + vShowSeconds ms
                    ' first.
                    If vsilent = False Then
                        Dim xResult As Integer = MsgBox("Programm '" & vprogramm_2 & "' starten?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, vcaption)
                        If xResult = vbNo Then
                            s = "Abbruch durch Benutzer."
                            status_fehler_show(s, True)
                            Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "2. Programm", s)
                            GoTo gehezu_ende
                        End If
                        Application.DoEvents()
                    Else
                        If waitforexit = False Then
                            Try
                                System.Threading.Thread.Sleep(1000 + vShowSeconds)
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    If vText_silent_2 <> "" Then
                        f.text_silent.Text = vText_silent_2
                    End If
                    If vText_silent_small_2 <> "" Then
                        f.text_silent_small.Text = vText_silent_small_2
                    End If

                    ' A failed condition for the second program returns False without calling
                    ' exit_programm, even in a silent run.
                    If vIf_procress_running_2 <> "" Then
                        If check_process(vIf_procress_running_2, "") = False Then
                            GoTo gehezu_ende
                        End If
                    End If
                    If vIf_procress_not_running_2 <> "" Then
                        If check_process("", vIf_procress_not_running_2) = False Then
                            GoTo gehezu_ende
                        End If
                    End If

                    If vif_not_registry_path_2 <> "" And vif_not_registry_key_2 <> "" And vif_not_registry_value_2 <> "" Then
                        'HKEY_LOCAL_MACHINE raus
                        vif_not_registry_path_2 = Replace(vif_not_registry_path_2, "HKEY_LOCAL_MACHINE\", "")
                        vif_not_registry_path_2 = Replace(vif_not_registry_path_2, "HKEY_CURRENT_USER\", "")
                        If check_registry(vif_not_registry_path_2, vif_not_registry_key_2, vif_not_registry_value_2, True) = False Then
                            GoTo gehezu_ende
                        End If
                    End If
                    If vif_registry_path_2 <> "" And vif_registry_key_2 <> "" And vif_registry_value_2 <> "" Then
                        'HKEY_LOCAL_MACHINE raus
                        vif_registry_path_2 = Replace(vif_registry_path_2, "HKEY_LOCAL_MACHINE\", "")
                        vif_registry_path_2 = Replace(vif_registry_path_2, "HKEY_CURRENT_USER\", "")
                        If check_registry(vif_registry_path_2, vif_registry_key_2, vif_registry_value_2, False) = False Then
                            GoTo gehezu_ende
                        End If
                    End If

                    ' Same start, wait and exit-code logic as for the first program. It uses
                    ' vprogramm_2, varguments_2 and vWorkingDirectory_2 with the same credentials.
                    Try
                        Dim procWork As System.Diagnostics.Process = New System.Diagnostics.Process()
                        procWork.StartInfo.FileName = vprogramm_2
                        If varguments_2 <> "" Then
                            procWork.StartInfo.Arguments = varguments_2
                        End If
                        procWork.StartInfo.WorkingDirectory = vWorkingDirectory_2
                        If vRunAsAdmin Then
                            procWork.StartInfo.UserName = vuser
                            procWork.StartInfo.Domain = vdomain
                            procWork.StartInfo.Password = LoadSecureString(vpwd)
                            procWork.StartInfo.UseShellExecute = False
                        End If
                        procWork.Start()
                        Try
                            If waitforexit Then procWork.WaitForExit()
                        Catch ex As Exception
                        End Try
                        Try
                            If waitforexit Then
                                If procWork.ExitCode <> 0 Then
                                    s = "Programm Exitcode: " & procWork.ExitCode
                                    status_fehler_show(s, True)
                                    Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "2. Programm", s)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Catch ex As Exception
                        s = Err.Description
                        status_fehler_show(s, True)
                        Call write_log(vlog_eventlog, vlog_file, False, True, "run_programm()", "2. Programm", s)
                        If vsilent Then
                            Call exit_programm()
                        End If
                        GoTo gehezu_ende
                    End Try
                End If

                ' Success path: it hides the bar, shows "Fertig!", stops the refresh thread, sets
                ' the result and ends through exit_programm.
                f.ProgressBar1.Visible = False

                Call status_show("Fertig!", False)

                Try
                    new_thread.Abort()
                Catch ex As Exception
                End Try

                ergebnis = True

                Call exit_programm()
            End If
        End If
' All GoTo jumps land here, so ergebnis is True only when the success path above was reached.
gehezu_ende:
        run_programm = ergebnis
    End Function


    ''' <summary>
    ''' Process.GetProcessesByName expects a name without extension, so the text is lowercased and
    ''' ".exe" is removed. Example: "Notepad.EXE" becomes "notepad". Finding any process yields
    ''' True, and errors are shown on the error line with the result False.
    ''' </summary>
    Function process_running(ByVal xprocess As String) As Boolean
        Dim ergebnis As Boolean = False

        Try
            Dim p() As Diagnostics.Process
            Dim a As Diagnostics.Process

            p = Diagnostics.Process.GetProcessesByName(Replace(LCase(xprocess), ".exe", ""))
            For Each a In p
                ergebnis = True
                Exit For
            Next
        Catch ex As Exception
            Call status_fehler_show("Function process_running(): " & Err.Description, True)
        End Try

        process_running = ergebnis
    End Function
End Class
