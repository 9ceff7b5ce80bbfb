' Reads an INI file named after the executable, checks the machine, user, OS, files, registry and
' processes against it, and then shows the start form f, from which the configured program (and
' optionally a second one) is launched. All settings live in public module fields. start_01 fills
' them from the INI and the command line. start_05 resolves placeholders and runs the checks.
' start_08 optionally creates an Excel COM object, and start_10 runs the form. main calls these in
' exactly that order and stops at the first one that returns False. In silent mode a failed check
' ends the run; otherwise the check only disables Button1 and the form still opens.
Imports System.Windows.Forms
Imports System.Diagnostics.EventLog
Imports System.Diagnostics.EventLogEntryType
Imports System.Data
Imports System.Data.Odbc
Imports System.Net.Mail
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Security.Cryptography

Module Allgemein
    'Eigene Classes
    Public cl_al As New Class_Allgemein()
    Public cl_h As New Class_h()
    ''' <summary>
    ''' f is created once when the module loads. start_01 and start_05 can therefore write texts,
    ''' check states and visibility into its controls before start_10 shows it with Application.Run.
    ''' Replacing this instance after start_01 would discard every value set there.
    ''' </summary>
    Public f As New start()
    Public f_uc As New User_Credentials()

    'Globale Variablen (Es lassen sich nur öffentliche Variablen in VB.NET 2005 erzeugen).
    Public vversion As String = ""                       'Programmversion.
    Public vcaption As String                            'Titel
    Public voffset_schatten As Integer
    Public vlog_eventlog As Boolean
    Public vlog_file As Boolean
    Public vlog_table As Boolean
    Public vlog_file_name As String

    Public xtext_fehler As String = ""
    Public dt_log As DataTable
    Public dt_maps As DataTable
    Public dt As New DataTable
    Public vcopy As Boolean = False

    ''' <summary>
    ''' Used only through class_h_db.db_open/db_close in start_01, and only when v_db_typ is greater
    ''' than 0.
    ''' </summary>
    Public v_db As New OleDb.OleDbConnection        'Datenbank-Objekt.
    Public v_db_server As String                    'SQL-Server.
    Public v_db_name As String                      'Datenbank.
    Public v_db_user As String = ""                 'DB-User.
    Public v_db_pwd As String = ""                  'DB-Passwort.
    Public v_db_typ As Integer                      '0 = nix, 1 = Access, 2 = SQL-Server

    Public vini_datei As String                     'Pfad zur INI-Datei.
    Public vverzeichnis_programm As String
    Public vprogramm As String = ""                'Programm
    Public vWorkingDirectory As String = ""
    Public varguments As String = ""
    Public vworkstation As Boolean
    ''' <summary>
    ''' Defaults to True. The INI key RunAsAdmin changes it only for exactly "1" or "0"; any other
    ''' text keeps the default. When False, start_05 skips the fixed-credential override for the
    ''' special versions.
    ''' </summary>
    Public vRunAsAdmin As Boolean = True 'Credentials verwenden
    ''' <summary>
    ''' Defaults to True, so unless the INI says workstation_only=0, start_05 rejects any machine
    ''' for which Class_h_environment.is_workstation returned False.
    ''' </summary>
    Public vworkstation_only As Boolean = True
    Public vUAC_disabled As Boolean = False
    Public vIf_computername As String
    Public vIf_not_computername As String
    Public vIf_username As String
    Public vIf_not_username As String
    Public vIf_Windows_version As String = ""
    ''' <summary>
    ''' Bounds parsed in start_01 as Double; 0 stands for "not given or not parseable" and is what
    ''' the check_WindowsVersion_higher/lower helpers receive in that case.
    ''' </summary>
    Public vIf_Windows_Version_higher As Double = 0
    Public vIf_Windows_Version_lower As Double = 0
    ''' <summary>
    ''' Both flags start as True and are set to False only by the INI value "0". start_05 then
    ''' rejects the matching architecture reported by Class_h_environment.OSArchitecture.
    ''' </summary>
    Public vIf_Windows_Architecture_32bit As Boolean = True
    Public vIf_Windows_Architecture_64bit As Boolean = True
    Public vIf_procress_running As String = ""
    Public vIf_procress_not_running As String = ""

    ''' <summary>
    ''' Registry conditions come as path/key/value triples. start_05 checks a triple only when all
    ''' three parts are non-empty. The _64bit triples are never checked themselves: on a 64-bit
    ''' system start_05 copies their non-empty parts over the generic triple first.
    ''' </summary>
    Public vif_not_registry_path As String = ""
    Public vif_not_registry_key As String = ""
    Public vif_not_registry_value As String = ""

    Public vif_not_registry_path_64bit As String = ""
    Public vif_not_registry_key_64bit As String = ""
    Public vif_not_registry_value_64bit As String = ""

    Public vif_registry_path As String = ""
    Public vif_registry_key As String = ""
    Public vif_registry_value As String = ""
    Public vif_registry_value_lower As Boolean = False

    Public vif_registry_path_64bit As String = ""
    Public vif_registry_key_64bit As String = ""
    Public vif_registry_value_64bit As String = ""
    Public vif_registry_value_lower_64bit As Boolean = False

    Public vif_and_registry_path As String = ""
    Public vif_and_registry_key As String = ""
    Public vif_and_registry_value As String = ""

    Public vif_and_registry_path_64bit As String = ""
    Public vif_and_registry_key_64bit As String = ""
    Public vif_and_registry_value_64bit As String = ""

    Public vif_file_exists As String = ""
    Public vif_not_file_exists As String = ""


    ''' <summary>
    ''' Settings of the optional second program. The working directory is only resolved when
    ''' programm_2 is non-empty, and start_05 clears vprogramm_2 when its file is missing.
    ''' </summary>
    Public vprogramm_2 As String = ""
    Public vWorkingDirectory_2 As String = ""
    Public varguments_2 As String = ""
    Public vText_silent_2 As String = ""
    Public vText_silent_small_2 As String = ""
    Public vIf_procress_running_2 As String = ""
    Public vIf_procress_not_running_2 As String = ""

    Public vif_not_registry_path_2 As String = ""
    Public vif_not_registry_key_2 As String = ""
    Public vif_not_registry_value_2 As String = ""

    Public vif_not_registry_path_2_64bit As String = ""
    Public vif_not_registry_key_2_64bit As String = ""
    Public vif_not_registry_value_2_64bit As String = ""

    Public vif_registry_path_2 As String = ""
    Public vif_registry_key_2 As String = ""
    Public vif_registry_value_2 As String = ""

    Public vif_registry_path_2_64bit As String = ""
    Public vif_registry_key_2_64bit As String = ""
    Public vif_registry_value_2_64bit As String = ""

    Public vif_file_exists_2 As String = ""
    Public vif_not_file_exists_2 As String = ""
    Public vif_file_exists_array() As String
    Public vif_not_file_exists_array() As String
    Public vif_file_exists_2_array() As String
    Public vif_not_file_exists_2_array() As String

    Public vsilent As Boolean = False
    ''' <summary>
    ''' Records that silent mode came from the INI key Silent=1. vsilent is also set by the command
    ''' line, so the two can differ.
    ''' </summary>
    Public vSilent_ini As Boolean = False
    ''' <summary>
    ''' Milliseconds, not seconds: start_01 multiplies the INI value show_seconds by 1000. It stays
    ''' 0 when the key is absent or non-numeric, or when wait_for_exit is also set.
    ''' </summary>
    Public vShowSeconds As Integer = 0
    Public vSpecialversion As String = ""
    Public vuser As String = ""
    Public vpwd As String = ""
    Public vdomain As String = ""
    Public vrun_programm_after As String = ""
    Public vrun_programm_after_only_if_OK As Boolean = False
    ''' <summary>
    ''' Overwritten in start_05 by Class_h_environment.OSArchitecture(). It is compared with LCase
    ''' there, so "64-Bit" and "64-bit" both match.
    ''' </summary>
    Public vOSArchitecture As String = "32-Bit"  ' 32-Bit / 64-Bit

    Public excelworksheet
    Public vexcel_use As Boolean
    <STAThread()> _
    Public Sub main()
        vversion = "0.25"
        vcaption = "Process RunAs"

        v_db_typ = 0
        vexcel_use = False
        vlog_eventlog = False
        vlog_file = True
        vlog_table = False
        vlog_file_name = cl_h.programm_verzeichnis() & Class_h_file.filename_without_extension_get(cl_h.programm_datei()) & ".log"
        Dim cl_pr As New Class_procress_runas()

        Application.EnableVisualStyles()
        ' A start_01 failure exits without cl_pr.run_programm_after. Failures in start_05 and
        ' start_08 call it before exiting, so the follow-up program read from run_programm_after
        ' in start_01 is still handed to that method when the checks reject the run.
        If start_01() = False Then
            Application.Exit()
            Exit Sub
        End If
        If start_05() = False Then
            cl_pr.run_programm_after()
            Application.Exit()
            Exit Sub
        End If
        If start_08() = False Then
            cl_pr.run_programm_after()
            Application.Exit()
            Exit Sub
        End If
        ' Only reached when all three stages returned True; start_10 blocks until the form is
        ' closed.
        start_10()
    End Sub
    ''' <summary>
    ''' Returns False only for database configuration or connection problems below. Every other INI
    ''' issue falls back to a default. Without an INI file all fields keep their defaults, f.Datei
    ''' stays untouched and no "Start" log entry is written.
    ''' </summary>
    Function start_01() As Boolean
        'Schema: Laden der Grundkonfiguration einlesen (Logfile, ...).

        start_01 = False

        Dim cl_pr As New Class_procress_runas()
        'CodiererInstallations-Verzeichnis holen.
        Dim _path As String = cl_h.programm_verzeichnis()
        vverzeichnis_programm = _path
        vworkstation = Class_h_environment.is_workstation()
        vsilent = False
        ' An argument counts when it contains "silent" or "-s" anywhere, for example "/silent" or
        ' "-s". The loop stops at the first hit. Nothing here turns silent mode off again; the INI
        ' key Silent=1 can only add to it.
        If My.Application.CommandLineArgs.Count > 0 Then
            For i As Integer = 0 To My.Application.CommandLineArgs.Count - 1
                If InStr(My.Application.CommandLineArgs.Item(i), "silent") > 0 Then
                    vsilent = True
                    Exit For
                ElseIf InStr(My.Application.CommandLineArgs.Item(i), "-s") > 0 Then
                    vsilent = True
                    Exit For
                End If
            Next
        End If
        Dim _file_log As String = ""
        'Content aus Programm.ini auslesen.
        vini_datei = _path & cl_h.programm_datei() & ".ini"
        If Class_h_file.exists(vini_datei) Then
            _file_log = _path
            vSpecialversion = Class_h.ini_einlesen(vini_datei, "specialversion")
            vuser = Class_h.ini_einlesen(vini_datei, "user") 'User
            vpwd = Class_h.ini_einlesen(vini_datei, "pwd") 'Password
            vdomain = Class_h.ini_einlesen(vini_datei, "domain")
            Dim _credentials_crypt As String = Class_h.ini_einlesen(vini_datei, "credentials_crypt") 'Passwort verschlüsselt abspeichern?
            '#####################################################
            ' Entschlüsseln
            If Trim(_credentials_crypt) = "1" Then
                If vuser <> "" Then
                    vuser = Class_h.AES_Decrypt(vuser, "Process_RunAs_crypt", "alex", False, 1)
                End If
                If vpwd <> "" Then
                    vpwd = Class_h.AES_Decrypt(vpwd, "Process_RunAs_crypt", "alex", False, 1)
                End If
                If vdomain <> "" Then
                    vdomain = Class_h.AES_Decrypt(vdomain, "Process_RunAs_crypt", "alex", False, 1)
                End If
            End If
            '#####################################################
            vIf_computername = Class_h.ini_einlesen(vini_datei, "if_computername") 'Programm auf if_computername
            vIf_not_computername = Class_h.ini_einlesen(vini_datei, "if_not_computername") 'Programm auf if_computername
            vIf_username = Class_h.ini_einlesen(vini_datei, "if_username")
            vIf_not_username = Class_h.ini_einlesen(vini_datei, "if_not_username")
            vIf_Windows_version = Class_h.ini_einlesen(vini_datei, "if_Windows_version") 'Programm auf Windows-Version.
            vIf_Windows_version = Class_h.ini_einlesen(vini_datei, "if_Windows_version") 'Check ob  Windows-Version.
            Dim strReadIf_Windows_version_higher As String = Class_h.ini_einlesen(vini_datei, "if_Windows_version_higher")
            If strReadIf_Windows_version_higher <> "" Then
                Try
                    ' A comma is turned into a dot, which the invariant culture reads as the decimal
                    ' separator on any system, so "6.1" and "6,1" both give 6.1. A value that
                    ' cannot be parsed leaves 0, the same as an absent key.
                    strReadIf_Windows_version_higher = Replace(strReadIf_Windows_version_higher, ",", ".")
                    vIf_Windows_Version_higher = Double.Parse(strReadIf_Windows_version_higher, Globalization.CultureInfo.InvariantCulture)
                Catch ex As Exception
                    vIf_Windows_Version_higher = 0
                End Try
            End If
            Dim strReadIf_Windows_version_lower As String = Class_h.ini_einlesen(vini_datei, "if_Windows_version_lower")
            If strReadIf_Windows_version_lower <> "" Then
                Try
                    ' Same conversion as for the higher bound, for example "10.0" becomes 10.
                    strReadIf_Windows_version_lower = Replace(strReadIf_Windows_version_lower, ",", ".")
                    vIf_Windows_Version_lower = Double.Parse(strReadIf_Windows_version_lower, Globalization.CultureInfo.InvariantCulture)
                Catch ex As Exception
                    vIf_Windows_Version_lower = 0
                End Try
            End If

            Dim strReadIf_Windows_Architecture_32bit As String = Class_h.ini_einlesen(vini_datei, "If_Windows_Architecture_32bit")
            ' Only the exact text "0" disables an architecture; an empty or missing key keeps it
            ' allowed.
            If strReadIf_Windows_Architecture_32bit = "0" Then
                vIf_Windows_Architecture_32bit = False
            End If
            Dim strReadIf_Windows_Architecture_64bit As String = Class_h.ini_einlesen(vini_datei, "If_Windows_Architecture_64bit")
            If strReadIf_Windows_Architecture_64bit = "0" Then
                vIf_Windows_Architecture_64bit = False
            End If

            vif_file_exists = Class_h.ini_einlesen(vini_datei, "if_file_exists")
            vif_not_file_exists = Class_h.ini_einlesen(vini_datei, "if_not_file_exists")
            vif_file_exists_2 = Class_h.ini_einlesen(vini_datei, "if_file_exists_2")
            vif_not_file_exists_2 = Class_h.ini_einlesen(vini_datei, "if_not_file_exists_2")
            vif_not_registry_path = Class_h.ini_einlesen(vini_datei, "if_not_registry_path") 'Registry-Path.
            vif_not_registry_key = Class_h.ini_einlesen(vini_datei, "if_not_registry_key") 'Registry-Key.
            vif_not_registry_value = Class_h.ini_einlesen(vini_datei, "if_not_registry_value") 'Gesuchter Wert von "if_not_registry_key" anstatt
            Dim strReadif_registry_value_lower As String = Class_h.ini_einlesen(vini_datei, "if_registry_value_lower")
            ' Only "1" turns this flag on, and it is not reset anywhere in this module. The same
            ' holds for the 64-bit variant below.
            If strReadif_registry_value_lower = "1" Then
                vif_registry_value_lower = True
            End If
            vif_not_registry_path_64bit = Class_h.ini_einlesen(vini_datei, "if_not_registry_path_64bit") 'Registry-Path.
            vif_not_registry_key_64bit = Class_h.ini_einlesen(vini_datei, "if_not_registry_key_64bit") 'Registry-Key.
            vif_not_registry_value_64bit = Class_h.ini_einlesen(vini_datei, "if_not_registry_value_64bit") 'Gesuchter Wert von "if_not_registry_key" anstatt

            Dim strReadif_registry_value_lower_64bit As String = Class_h.ini_einlesen(vini_datei, "if_registry_value_lower_64bit")
            If strReadif_registry_value_lower_64bit = "1" Then
                vif_registry_value_lower_64bit = True
            End If

            vif_registry_path = Class_h.ini_einlesen(vini_datei, "if_registry_path") 'Registry-Path.
            vif_registry_key = Class_h.ini_einlesen(vini_datei, "if_registry_key") 'Registry-Key.
            vif_registry_value = Class_h.ini_einlesen(vini_datei, "if_registry_value") 'Gesuchter Wert von "if_registry_key

            vif_registry_path_64bit = Class_h.ini_einlesen(vini_datei, "if_registry_path_64bit") 'Registry-Path.
            vif_registry_key_64bit = Class_h.ini_einlesen(vini_datei, "if_registry_key_64bit") 'Registry-Key.
            vif_registry_value_64bit = Class_h.ini_einlesen(vini_datei, "if_registry_value_64bit") 'Gesuchter Wert von "if_registry_key

            vif_and_registry_path = Class_h.ini_einlesen(vini_datei, "if_and_registry_path") 'Registry-Path.
            vif_and_registry_key = Class_h.ini_einlesen(vini_datei, "if_and_registry_key") 'Registry-Key.
            vif_and_registry_value = Class_h.ini_einlesen(vini_datei, "if_and_registry_value") 'Gesuchter Wert von "if_registry_key
            vif_and_registry_path_64bit = Class_h.ini_einlesen(vini_datei, "if_and_registry_path_64bit") 'Registry-Path.
            vif_and_registry_key_64bit = Class_h.ini_einlesen(vini_datei, "if_and_registry_key_64bit") 'Registry-Key.
            vif_and_registry_value_64bit = Class_h.ini_einlesen(vini_datei, "if_and_registry_value_64bit") 'Gesuchter Wert von "if_registry_key

            vif_not_registry_path_2 = Class_h.ini_einlesen(vini_datei, "if_not_registry_path_2") 'Registry-Path.
            vif_not_registry_key_2 = Class_h.ini_einlesen(vini_datei, "if_not_registry_key_2") 'Registry-Key.
            vif_not_registry_value_2 = Class_h.ini_einlesen(vini_datei, "if_not_registry_value_2") 'Gesuchter Wert von "if_not_registry_key" anstatt

            vif_not_registry_path_2_64bit = Class_h.ini_einlesen(vini_datei, "if_not_registry_path_2_64bit") 'Registry-Path.
            vif_not_registry_key_2_64bit = Class_h.ini_einlesen(vini_datei, "if_not_registry_key_2_64bit") 'Registry-Key.
            vif_not_registry_value_2_64bit = Class_h.ini_einlesen(vini_datei, "if_not_registry_value_2_64bit") 'Gesuchter Wert von "if_not_registry_key" anstatt

            vif_registry_path_2 = Class_h.ini_einlesen(vini_datei, "if_registry_path_2") 'Registry-Path.
            vif_registry_key_2 = Class_h.ini_einlesen(vini_datei, "if_registry_key_2") 'Registry-Key.
            vif_registry_value_2 = Class_h.ini_einlesen(vini_datei, "if_registry_value_2") 'Gesuchter Wert von "if_registry_key

            vif_registry_path_2_64bit = Class_h.ini_einlesen(vini_datei, "if_registry_path_2_64bit") 'Registry-Path.
            vif_registry_key_2_64bit = Class_h.ini_einlesen(vini_datei, "if_registry_key_2_64bit") 'Registry-Key.
            vif_registry_value_2_64bit = Class_h.ini_einlesen(vini_datei, "if_registry_value_2_64bit") 'Gesuchter Wert von "if_registry_key

            vprogramm = Class_h.ini_einlesen(vini_datei, "programm") 'Programm
            ' Relative paths are resolved against the program directory D. A leading "..\" is
            ' replaced, in every occurrence, by the directory returned by get_upper_dir, provided
            ' that result is non-empty. Then every ".\" becomes D, so ".\setup.exe" turns into D &
            ' "setup.exe". The "..\" replacement must run first, since the ".\" replacement would
            ' otherwise also hit the ".\" inside "..\". The same steps repeat for
            ' WorkingDirectory, Logfile and programm_2.
            If Left(vprogramm, 3) = "..\" Then
                If Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)) <> "" Then
                    vprogramm = Replace(vprogramm, "..\", Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)))
                End If
            End If
            vprogramm = Replace(vprogramm, ".\", vverzeichnis_programm)
            ' start_05 reads the program path back from f.Datei.Text, so this text box, not
            ' vprogramm, carries the path used later.
            f.Datei.Text = vprogramm
            vWorkingDirectory = Class_h.ini_einlesen(vini_datei, "WorkingDirectory") 'WorkingDirectory
            ' With no WorkingDirectory key, the program's own directory is used. A bare file name
            ' such as "setup.exe" has no directory part, so the Windows directory is taken
            ' instead. Placeholders are still unresolved here: "%windir%\notepad.exe" yields
            ' "%windir%", which start_05 later replaces with the real Windows directory.
            If vWorkingDirectory = "" Then
                'Falls Workingdirectory nicht definiert ist, das Verzeichnis von vprogramm verwenden.
                vWorkingDirectory = System.IO.Path.GetDirectoryName(vprogramm)
                If vWorkingDirectory = "" Then
                    vWorkingDirectory = Class_h_environment.specialfolder_windir()
                End If
            Else
                If Left(vWorkingDirectory, 3) = "..\" Then
                    If Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)) <> "" Then
                        vWorkingDirectory = Replace(vWorkingDirectory, "..\", Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)))
                    End If
                End If
                vWorkingDirectory = Replace(vWorkingDirectory, ".\", vverzeichnis_programm)
            End If
            ' Shown in f.arguments now; start_05 writes the text back after replacing %tmp%,
            ' %temp%, %windir% and %sysdir%.
            varguments = Class_h.ini_einlesen(vini_datei, "arguments") 'Arguments.
            f.arguments.Text = varguments
            vIf_procress_running = Class_h.ini_einlesen(vini_datei, "If_procress_running") 'Programm auf vorhandene
            vIf_procress_not_running = Class_h.ini_einlesen(vini_datei, "If_procress_not_running") 'Programm auf vorhandene Prozesse pruefen.

            vrun_programm_after = Class_h.ini_einlesen(vini_datei, "run_programm_after")

            f.text_silent.Text = Class_h.ini_einlesen(vini_datei, "text_silent")

            f.text_silent_small.Text = Class_h.ini_einlesen(vini_datei, "text_silent_small")

            ' A non-empty Logfile key replaces the default log path from main and goes through the
            ' same "..\" and ".\" resolution. An empty key keeps the default.
            Dim vLogfile As String = Class_h.ini_einlesen(vini_datei, "Logfile")  'Falls in INI-Logfile definiert ist, wird dieser übernommen.
            If vLogfile <> "" Then
                vlog_file_name = vLogfile
                If Left(vlog_file_name, 3) = "..\" Then
                    If Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)) <> "" Then
                        vlog_file_name = Replace(vlog_file_name, "..\", Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)))
                    End If
                End If
                vlog_file_name = Replace(vlog_file_name, ".\", vverzeichnis_programm)
            End If
            ' Each of the following INI flags sits in its own Try with an empty Catch. A failed
            ' read leaves only that one field at its default and does not stop the reading of
            ' later keys.
            Try
                Dim strReadRunAsAdmin As String = Class_h.ini_einlesen(vini_datei, "RunAsAdmin")  'Start als Administrator.
                If strReadRunAsAdmin = "1" Then
                    vRunAsAdmin = True
                End If
                If strReadRunAsAdmin = "0" Then
                    vRunAsAdmin = False
                End If
            Catch ex As Exception
            End Try
            Try
                Dim strReadworkstation_only As String = Class_h.ini_einlesen(vini_datei, "workstation_only")
                If strReadworkstation_only = "0" Then
                    vworkstation_only = False
                End If
            Catch ex As Exception
            End Try
            Try
                Dim strReadUAC_disabled As String = Class_h.ini_einlesen(vini_datei, "UAC_disabled")  'UAC -deaktiviert.
                If strReadUAC_disabled = "1" Then
                    vUAC_disabled = True
                End If
            Catch ex As Exception
            End Try
            Try
                ' Silent=1 in the INI forces silent mode even when no command-line argument asked
                ' for it, and also records the source in vSilent_ini.
                Dim strReadSilent As String = Class_h.ini_einlesen(vini_datei, "Silent")  'Silent-Modus
                If strReadSilent = "1" Then
                    vSilent_ini = True
                    vsilent = True
                End If
            Catch ex As Exception
            End Try
            Try
                ' wait_for_exit must be read before show_seconds, because the show_seconds block
                ' consults f.WaitForExit.Checked. In the other order both could end up active.
                Dim strReadwait_for_exit As String = Class_h.ini_einlesen(vini_datei, "wait_for_exit")
                If strReadwait_for_exit = "1" Then
                    f.WaitForExit.Checked = True
                End If
            Catch ex As Exception
            End Try
            Try
                Dim strReadshow_seconds As String = Class_h.ini_einlesen(vini_datei, "show_seconds")
                If strReadshow_seconds <> "" Then
                    If IsNumeric(strReadshow_seconds) = True Then
                        ' "5" gives 5000 ms. "2.5" passes IsNumeric, and CInt rounds half to even,
                        ' giving 2 and so 2000 ms. "-3" gives -3000, which fails the "> 0" test
                        ' and is kept unchanged. A number too large for Integer overflows in CInt
                        ' or in the multiplication, and the Catch reports it through
                        ' status_fehler_show.
                        vShowSeconds = CInt(strReadshow_seconds) * 1000
                        If vShowSeconds > 0 Then
                            'Falls "Wait_for_exit" gesetzt ist, soll ShowSeconds ignoriert werden.
                            If f.WaitForExit.Checked = True Then
                                Call cl_pr.status_fehler_show("INI Einlesen (Show_seconds): Wait_for_exit definiert.", True)
                                vShowSeconds = 0
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                Call cl_pr.status_fehler_show("INI Einlesen (Show_seconds): " & Err.Description, True)
            End Try
            ' The caption is taken over before the "Start" log entry below, so that entry already
            ' carries the INI caption.
            Dim _caption As String = Class_h.ini_einlesen(vini_datei, "caption")  'Falls in INI-Caption definiert ist, wird dieser übernommen.
            If _caption <> "" Then
                vcaption = _caption
            End If
            Class_h_log.write_log(vlog_eventlog, vlog_file, False, False, "Start", vcaption, "")
            '###################################################################
            '###################################################################
            vprogramm_2 = Class_h.ini_einlesen(vini_datei, "programm_2") 'Programm
            ' The second program follows the same path rules. Its working directory is resolved
            ' only when vprogramm_2 is non-empty; otherwise it stays "" from the field's
            ' initializer.
            If Left(vprogramm_2, 3) = "..\" Then
                If Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)) <> "" Then
                    vprogramm_2 = Replace(vprogramm_2, "..\", Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)))
                End If
            End If
            vprogramm_2 = Replace(vprogramm_2, ".\", vverzeichnis_programm)

            If vprogramm_2 <> "" Then
                vWorkingDirectory_2 = Class_h.ini_einlesen(vini_datei, "WorkingDirectory_2") 'WorkingDirectory_2
                If vWorkingDirectory_2 = "" Then
                    'Falls Workingdirectory_2 nicht definiert ist, das Verzeichnis von vprogramm_2 verwenden.
                    vWorkingDirectory_2 = System.IO.Path.GetDirectoryName(vprogramm_2)
                    If vWorkingDirectory_2 = "" Then
                        vWorkingDirectory_2 = Class_h_environment.specialfolder_windir()
                    End If
                Else
                    If Left(vWorkingDirectory_2, 3) = "..\" Then
                        If Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)) <> "" Then
                            vWorkingDirectory_2 = Replace(vWorkingDirectory_2, "..\", Class_h_directory.get_upper_dir(System.IO.Path.GetDirectoryName(vverzeichnis_programm)))
                        End If
                    End If
                    vWorkingDirectory_2 = Replace(vWorkingDirectory_2, ".\", vverzeichnis_programm)
                End If
            End If
            ' arguments_2 is kept only in varguments_2. The form's arguments box is set again from
            ' varguments, so it keeps showing the first program's arguments.
            varguments_2 = Class_h.ini_einlesen(vini_datei, "arguments_2") 'Arguments.
            f.arguments.Text = varguments
            vIf_procress_running_2 = Class_h.ini_einlesen(vini_datei, "If_procress_running_2") 'Programm auf vorhandene
            vIf_procress_not_running_2 = Class_h.ini_einlesen(vini_datei, "If_procress_not_running_2") 'Programm auf vorhandene Prozesse pruefen.

            vText_silent_2 = Class_h.ini_einlesen(vini_datei, "text_silent_2")

            vText_silent_small_2 = Class_h.ini_einlesen(vini_datei, "text_silent_small_2")
        End If
        ' v_db_typ decides whether any database is involved. For 0 nothing is read or opened, and
        ' startup never depends on a database.
        Select Case v_db_typ
            Case 1
                'Access-Datenbank.
                v_db_name = Class_h.ini_einlesen(vini_datei, "Datenbank")
                If Class_h_file.exists(_file_log) Then
                Else
                    MsgBox("In der Datei '" + Class_h_file.filename_get(vini_datei) + "' ist keine Datenbank definiert (Datenbank= ...).", MsgBoxStyle.Critical, vcaption)
                End If
                v_db_name = _file_log + "test.mdb"
            Case 2
                'SQL-Server.
                v_db_server = Class_h.ini_einlesen(vini_datei, "SQL_Server")
                v_db_name = Class_h.ini_einlesen(vini_datei, "SQL_DB")
                v_db_user = Class_h.ini_einlesen(vini_datei, "SQL_User")
                v_db_pwd = Class_h.ini_einlesen(vini_datei, "SQL_pwd")
                ' The server is checked before the database name, so at most one message appears.
                ' Either omission returns False, because start_01 was set to False at the top and
                ' the True at the end is skipped.
                If v_db_server = "" Then
                    MsgBox("In der Datei '" + Class_h_file.filename_get(vini_datei) + "' ist kein SQL-Server definiert (SQL_Server= ...).", MsgBoxStyle.Critical, vcaption)
                    Exit Function
                End If
                If v_db_name = "" Then
                    MsgBox("In der Datei '" + Class_h_file.filename_get(vini_datei) + "' ist keine SQL-Datenbank definiert (SQL_DB=...).", MsgBoxStyle.Critical, vcaption)
                    Exit Function
                End If
            Case Else
                'Keine Datenbank-Verbindung offen: Kein Start möglich.
        End Select
        ' The connection is opened only to prove it can be reached and is closed again at once. A
        ' failure shows Class_h.error_description and aborts startup before the form exists.
        If v_db_typ > 0 Then
            If class_h_db.db_open() = False Then
                'Datenbank kann nicht geöffnet werden.
                MsgBox("Auf die Datenbank '" & v_db_name & "' kann nicht zugegriffen werden (" & Class_h.error_description & ").", MsgBoxStyle.Critical, vcaption)
                Exit Function
            Else
                Class_h_db.db_close()
            End If
        End If
        start_01 = True

    End Function
    ''' <summary>
    ''' Each check follows one pattern: in silent mode the first failure returns False, and main
    ''' then calls run_programm_after and exits. In interactive mode a failure only disables
    ''' Button1, the remaining checks still run and the function still returns True. The exception
    ''' is the special-version directory check, which returns False in both modes. Placeholders in
    ''' paths and arguments must be resolved here, before the form is shown.
    ''' </summary>
    Function start_05() As Boolean
        ' Schema: Prüfungen.

        start_05 = False
        Dim cl_pr As New Class_procress_runas
        Dim _windir As String = Class_h_environment.specialfolder_windir()
        Dim _sysdir As String = Class_h_environment.specialfolder_sysdir()
        Dim _temp As String = Class_h_environment.specialfolder_temp()

        ' The trailing backslash is removed so that "%temp%\file" produces a single separator. For
        ' example, "C:\Temp\" becomes "C:\Temp", and "%temp%\x.log" then resolves to
        ' "C:\Temp\x.log".
        If Right(_temp, 1) = "\" Then
            _temp = Left(_temp, Len(_temp) - 1)
        End If

        Dim programm_verzeichnis As String = cl_h.programm_verzeichnis                    'Programmverzeichnis.
        Dim verzeichnis_programm_soll As String = ""       'Soll-Programmverzeichnis bei Spezialversionen.

        Dim _error_text As String
        ' LCase makes the INI value case-insensitive. Only the two listed special versions set a
        ' required source share; any other value leaves the requirement empty and passes the next
        ' test.
        Select Case LCase(vSpecialversion)
            Case "wifi"
                verzeichnis_programm_soll = "\\" & "deploy-server.example\deploy-a$"
            Case "lormelio"
                verzeichnis_programm_soll = "\\" & "deploy-server.example\deploy-b$"
        End Select

        'Falls Soll-Verzeichnis gesetzt ist und die Quelle des aktuellen Programms nicht im Soll-Verzeichnis liegt, Programm abbrechen.
        If verzeichnis_programm_soll <> "" Then
            ' A prefix comparison: the first Len(required) characters of the program directory
            ' must equal the required share text. A program started from anywhere else fails in
            ' silent and interactive mode alike.
            If Left(programm_verzeichnis, Len(verzeichnis_programm_soll)) <> verzeichnis_programm_soll Then
                _error_text = "Ungültiges Programm-Verzeichnis."
                Call cl_pr.status_fehler_show(_error_text, True)
                Call Class_h_log.write_log(vlog_eventlog, _
                                        vlog_file, _
                                        False, _
                                        True, _
                                        "Start_05()", _
                                        "specialversion", _
                                        _error_text & "(" & programm_verzeichnis & ") / specialversion '" & vSpecialversion & "'")
                Exit Function
            End If
        End If

        Try
            ' vprogramm is only tested for blankness here; the path actually checked and resolved
            ' is re-read from f.Datei.Text. The program path gets only %windir% and %sysdir%,
            ' while arguments and working directory also accept %tmp% and %temp%. The empty Catch
            ' means an exception midway leaves the later substitutions undone without any message.
            If Trim(vprogramm) <> "" Then
                'Programm.
                vprogramm = f.Datei.Text
                If InStr(vprogramm, "%windir%") > 0 Then
                    vprogramm = Replace(vprogramm, "%windir%", _windir)
                End If
                If InStr(vprogramm, "%sysdir%") > 0 Then
                    vprogramm = Replace(vprogramm, "%sysdir%", _sysdir)
                End If
                ' A missing first program keeps its path in vprogramm. Unlike the second program,
                ' it is not cleared.
                If Not Class_h_file.exists(vprogramm) Then
                    _error_text = "Datei '" & vprogramm & "' nicht gefunden."
                    Call cl_pr.status_fehler_show(_error_text, True)
                    Call Class_h_log.write_log(vlog_eventlog, _
                                             vlog_file, _
                                             False, _
                                             True, _
                                             "Start_05()", _
                                             "", _
                                             _error_text)
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
                'Arguments bei %tmp% ersetzen.
                If InStr(varguments, "%tmp%") > 0 Then
                    varguments = Replace(varguments, "%tmp%", _temp)
                End If
                If InStr(varguments, "%temp%") > 0 Then
                    varguments = Replace(varguments, "%temp%", _temp)
                End If
                If InStr(varguments, "%windir%") > 0 Then
                    varguments = Replace(varguments, "%windir%", _windir)
                End If
                If InStr(varguments, "%sysdir%") > 0 Then
                    varguments = Replace(varguments, "%sysdir%", _sysdir)
                End If
                f.arguments.Text = varguments
                'WorkingDirectory bei %tmp% ersetzen.
                If InStr(vWorkingDirectory, "%tmp%") > 0 Then
                    vWorkingDirectory = Replace(vWorkingDirectory, "%tmp%", _temp)
                End If
                If InStr(vWorkingDirectory, "%temp%") > 0 Then
                    vWorkingDirectory = Replace(vWorkingDirectory, "%temp%", _temp)
                End If
                If InStr(vWorkingDirectory, "%windir%") > 0 Then
                    vWorkingDirectory = Replace(vWorkingDirectory, "%windir%", _windir)
                End If
                If InStr(vWorkingDirectory, "%sysdir%") > 0 Then
                    vWorkingDirectory = Replace(vWorkingDirectory, "%sysdir%", _sysdir)
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            ' Unlike the first program, the second program's path is taken straight from
            ' vprogramm_2 and never shown on the form.
            If Trim(vprogramm_2) <> "" Then
                'Programm_2.
                If InStr(vprogramm_2, "%windir%") > 0 Then
                    vprogramm_2 = Replace(vprogramm_2, "%windir%", _windir)
                End If
                If InStr(vprogramm_2, "%sysdir%") > 0 Then
                    vprogramm_2 = Replace(vprogramm_2, "%sysdir%", _sysdir)
                End If
                If Not Class_h_file.exists(vprogramm_2) Then
                    _error_text = "Datei '" & vprogramm_2 & "' nicht gefunden."
                    Call cl_pr.status_fehler_show(_error_text, True)
                    Call Class_h_log.write_log(vlog_eventlog, _
                                             vlog_file, _
                                             False, _
                                             True, _
                                             "Start_05()", _
                                             "", _
                                             _error_text)
                    ' Clearing vprogramm_2 drops the second program when its file is missing, so
                    ' nothing later sees a path that failed this test.
                    vprogramm_2 = ""
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
                'Arguments_2 bei %tmp% ersetzen.

                If InStr(varguments_2, "%tmp%") > 0 Then
                    varguments_2 = Replace(varguments_2, "%tmp%", _temp)
                End If
                If InStr(varguments_2, "%temp%") > 0 Then
                    varguments_2 = Replace(varguments_2, "%temp%", _temp)
                End If
                If InStr(varguments_2, "%windir%") > 0 Then
                    varguments_2 = Replace(varguments_2, "%windir%", _windir)
                End If
                If InStr(varguments_2, "%sysdir%") > 0 Then
                    varguments_2 = Replace(varguments_2, "%sysdir%", _sysdir)
                End If

                'WorkingDirectory_2 bei %tmp% ersetzen.
                If InStr(vWorkingDirectory_2, "%tmp%") > 0 Then
                    vWorkingDirectory_2 = Replace(vWorkingDirectory_2, "%tmp%", _temp)
                End If
                If InStr(vWorkingDirectory_2, "%temp%") > 0 Then
                    vWorkingDirectory_2 = Replace(vWorkingDirectory_2, "%temp%", _temp)
                End If
                If InStr(vWorkingDirectory_2, "%windir%") > 0 Then
                    vWorkingDirectory_2 = Replace(vWorkingDirectory_2, "%windir%", _windir)
                End If
                If InStr(vWorkingDirectory_2, "%sysdir%") > 0 Then
                    vWorkingDirectory_2 = Replace(vWorkingDirectory_2, "%sysdir%", _sysdir)
                End If
            End If
        Catch ex As Exception
        End Try

        ' vUAC_disabled means the INI demands that UAC be off. The check fails when
        ' Class_h_environment.UAC_enabled reports it is on.
        If vUAC_disabled = True Then
            If Class_h_environment.UAC_enabled() Then
                _error_text = "UAC (Benutzerkontensteuerung) ist aktiviert."
                Call cl_pr.status_fehler_show(_error_text, True)
                Call Class_h_log.write_log(vlog_eventlog, _
                                         vlog_file, _
                                         False, _
                                         True, _
                                         "Start_05()", _
                                         "", _
                                         _error_text)
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If
        ' The 64-bit overrides must be copied before the registry checks further down, because
        ' those checks read only the generic variables. Each override replaces its generic value
        ' only when it is non-empty, field by field. So a 64-bit path can be combined with a
        ' generic key and value. Any OSArchitecture result other than "32-Bit" or "64-Bit", case
        ' ignored, skips both the bitness check and the overrides.
        vOSArchitecture = Class_h_environment.OSArchitecture()
        Select Case LCase(vOSArchitecture)
            Case "32-bit"
                If vIf_Windows_Architecture_32bit = False Then
                    _error_text = "Kann nur auf 32-bit Betriebsystem aufgerufen werden."
                    Call cl_pr.status_fehler_show(_error_text, True)
                    Call Class_h_log.write_log(vlog_eventlog, _
                                         vlog_file, _
                                         False, _
                                         True, _
                                         "Start_05()", _
                                         "", _
                                         _error_text)
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
            Case "64-bit"
                If vIf_Windows_Architecture_64bit = False Then
                    _error_text = "Kann nur auf 64-bit Betriebsystem aufgerufen werden."
                    Call cl_pr.status_fehler_show(_error_text, True)
                    Call Class_h_log.write_log(vlog_eventlog, _
                                         vlog_file, _
                                         False, _
                                         True, _
                                         "Start_05()", _
                                         "", _
                                         _error_text)
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
                'Registry-Suchpfade auf 64-Bit umstellen.
                '#####################
                'Falls auf 64-bit umgestellt wird.
                '#####################
                '###########################################
                'Check-Daten waehrend Programmausfuehrung auf 64-bit anpassen
                If vif_registry_path_64bit <> "" Then
                    vif_registry_path = vif_registry_path_64bit
                End If
                If vif_registry_key_64bit <> "" Then
                    vif_registry_key = vif_registry_key_64bit
                End If
                If vif_registry_value_64bit <> "" Then
                    vif_registry_value = vif_registry_value_64bit
                End If
                '###########################################
                '###########################################
                'Check-Daten waehrend Programmausfuehrung auf 64-bit anpassen
                If vif_and_registry_path_64bit <> "" Then
                    vif_and_registry_path = vif_and_registry_path_64bit
                End If
                If vif_and_registry_key_64bit <> "" Then
                    vif_and_registry_key = vif_and_registry_key_64bit
                End If
                If vif_and_registry_value_64bit <> "" Then
                    vif_and_registry_value = vif_and_registry_value_64bit
                End If
                '# 1 #########################################
                'Check-Daten vor Programmausfuehrung auf 64-bit umstellen
                If vif_not_registry_path_64bit <> "" Then
                    vif_not_registry_path = vif_not_registry_path_64bit
                End If
                If vif_not_registry_key_64bit <> "" Then
                    vif_not_registry_key = vif_not_registry_key_64bit
                End If
                If vif_not_registry_value_64bit <> "" Then
                    vif_not_registry_value = vif_not_registry_value_64bit
                End If
                '########################################################
                'Check-Daten waehrend Programmausfuehrung auf 64-bit anpassen
                If vif_registry_path_2_64bit <> "" Then
                    vif_registry_path_2 = vif_registry_path_2_64bit
                End If
                If vif_registry_key_2_64bit <> "" Then
                    vif_registry_key_2 = vif_registry_key_2_64bit
                End If
                If vif_registry_value_2_64bit <> "" Then
                    vif_registry_value_2 = vif_registry_value_2_64bit
                End If
                '# 2 #######################################################
                'Check-Daten vor Programmausfuehrung auf 64-bit umstellen
                If vif_not_registry_path_2_64bit <> "" Then
                    vif_not_registry_path_2 = vif_not_registry_path_2_64bit
                End If
                If vif_not_registry_key_2_64bit <> "" Then
                    vif_not_registry_key_2 = vif_not_registry_key_2_64bit
                End If
                If vif_not_registry_value_2_64bit <> "" Then
                    vif_not_registry_value_2 = vif_not_registry_value_2_64bit
                End If
                '###################################################
        End Select
        '#########################################
        If vworkstation_only = True Then
            If vworkstation = False Then
                _error_text = "Kann nur auf Workstations aufgerufen werden."

                Call cl_pr.status_fehler_show(_error_text, True)
                Call Class_h_log.write_log(vlog_eventlog, _
                                         vlog_file, _
                                         False, _
                                         True, _
                                         "Start_05()", _
                                         "", _
                                         _error_text)
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If
        ' The computer name, user name and Windows version checks live in cl_pr and read the
        ' module fields filled by start_01. This function reacts only to their Boolean result,
        ' with the usual silent/interactive split.
        If cl_pr.check_computername() = False Then
            If vsilent Then
                Exit Function
            End If
            If Not vsilent Then
                f.Button1.Enabled = False
            End If
        End If
        If cl_pr.check_username() = False Then
            If vsilent Then
                Exit Function
            End If
            If Not vsilent Then
                f.Button1.Enabled = False
            End If
        End If
        If cl_pr.check_WindowsVersion() = False Then
            If vsilent Then
                Exit Function
            End If
            ' Setting Button1 without the "Not vsilent" test behaves the same as the blocks above,
            ' because silent mode has already returned.
            f.Button1.Enabled = False
        End If
        If cl_pr.check_WindowsVersion_higher() = False Then
            If vsilent Then
                Exit Function
            End If
            f.Button1.Enabled = False
        End If
        If cl_pr.check_WindowsVersion_lower() = False Then
            If vsilent Then
                Exit Function
            End If
            f.Button1.Enabled = False
        End If

        Try
            ' For the two known special versions, the user, password and domain from the INI are
            ' replaced with fixed values, unless RunAsAdmin is False. In that case GoTo jumps to
            ' the label at the end of the Try and skips the replacement. Any other non-empty
            ' special version fails here; it passed the directory check earlier only because it
            ' had no required share. Exceptions in this block are swallowed.
            If vSpecialversion <> "" Then
                Select Case LCase(vSpecialversion)
                    Case "lormelio", "wifi"
                        If vRunAsAdmin = False Then
                            GoTo weiter
                        End If
                        vuser = "install-user"
                        vpwd = "<INSTALL_PASSWORD>"
                        vdomain = "<DOMAIN>"
                    Case Else
                        'Kein Start mehr moeglich, da keig Sollverzeichnis und Specialversion nicht bekannt ist.
                        _error_text = "Unbekannte Specialversion (INI-Datei)"
                        Call cl_pr.status_fehler_show(_error_text, True)
                        Call Class_h_log.write_log(vlog_eventlog, _
                                                 vlog_file, _
                                                 False, _
                                                 True, _
                                                 "Start_05()", _
                                                 "", _
                                                 _error_text)
                        If vsilent Then
                            Exit Function
                        End If
                        If Not vsilent Then
                            f.Button1.Enabled = False
                        End If
                End Select
            End If
weiter:
        Catch ex As Exception

        End Try

        '#####Ab hier infos aus INI-Datei verwenden

        If vif_file_exists <> "" Then
            If InStr(vif_file_exists, "%windir%") > 0 Then
                vif_file_exists = Replace(vif_file_exists, "%windir%", _windir)
            End If
            If Right(vif_file_exists, 1) = ";" Then
                vif_file_exists = Left(vif_file_exists, Len(vif_file_exists) - 1)
            End If
            Dim ii As Integer = 0
            Dim _file_exists_array() As String = Split(vif_file_exists, ";")
            For ii = 0 To _file_exists_array.Length - 1
                ' check_file_exists takes the path that must exist as its first argument and the
                ' path that must not exist as its second. The unused side is passed as "".
                If cl_pr.check_file_exists(_file_exists_array(ii), "") = False Then
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
            Next
        End If
        ' Same list handling as above, with each entry passed as the path that must be absent.
        If vif_not_file_exists <> "" Then
            If InStr(vif_not_file_exists, "%windir%") > 0 Then
                vif_not_file_exists = Replace(vif_not_file_exists, "%windir%", _windir)
            End If
            If Right(vif_not_file_exists, 1) = ";" Then
                vif_not_file_exists = Left(vif_not_file_exists, Len(vif_not_file_exists) - 1)
            End If
            Dim ii As Integer = 0
            Dim _not_file_exists_array() As String = Split(vif_not_file_exists, ";")
            For ii = 0 To _not_file_exists_array.Length - 1
                If cl_pr.check_file_exists("", _not_file_exists_array(ii)) = False Then
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
            Next
        End If

        ' The lists for the second program follow the same rules and are checked here, before
        ' either program is started.
        If vif_file_exists_2 <> "" Then
            If InStr(vif_file_exists_2, "%windir%") > 0 Then
                vif_file_exists_2 = Replace(vif_file_exists_2, "%windir%", _windir)
            End If
            If Right(vif_file_exists_2, 1) = ";" Then
                vif_file_exists_2 = Left(vif_file_exists_2, Len(vif_file_exists_2) - 1)
            End If
            Dim ii As Integer = 0
            Dim _file_exists_2_array() As String = Split(vif_file_exists_2, ";")
            For ii = 0 To _file_exists_2_array.Length - 1
                If cl_pr.check_file_exists(_file_exists_2_array(ii), "") = False Then
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
            Next
        End If
        If vif_not_file_exists_2 <> "" Then
            If InStr(vif_not_file_exists_2, "%windir%") > 0 Then
                vif_not_file_exists_2 = Replace(vif_not_file_exists_2, "%windir%", _windir)
            End If
            If Right(vif_not_file_exists_2, 1) = ";" Then
                vif_not_file_exists_2 = Left(vif_not_file_exists_2, Len(vif_not_file_exists_2) - 1)
            End If
            Dim ii As Integer = 0
            Dim _not_file_exists_2_array() As String = Split(vif_not_file_exists_2, ";")
            For ii = 0 To _not_file_exists_2_array.Length - 1
                If cl_pr.check_file_exists("", _not_file_exists_2_array(ii)) = False Then
                    If vsilent Then
                        Exit Function
                    End If
                    If Not vsilent Then
                        f.Button1.Enabled = False
                    End If
                End If
            Next
        End If


        '###### 1  ####################################################
        If vif_not_registry_path <> "" And vif_not_registry_key <> "" And vif_not_registry_value <> "" Then
            vif_not_registry_path = Replace(vif_not_registry_path, "HKEY_LOCAL_MACHINE\", "")
            vif_not_registry_path = Replace(vif_not_registry_path, "HKEY_CURRENT_USER\", "")
            If cl_pr.check_registry(vif_not_registry_path, vif_not_registry_key, vif_not_registry_value, True) = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If

        If vif_registry_path <> "" And vif_registry_key <> "" And vif_registry_value <> "" Then
            vif_registry_path = Replace(vif_registry_path, "HKEY_LOCAL_MACHINE\", "")
            vif_registry_path = Replace(vif_registry_path, "HKEY_CURRENT_USER\", "")
            If cl_pr.check_registry(vif_registry_path, vif_registry_key, vif_registry_value, False) = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If
        ' The if_and triple is checked exactly like if_registry, with False as the last argument,
        ' so both must hold for the run to go ahead.
        If vif_and_registry_path <> "" And vif_and_registry_key <> "" And vif_and_registry_value <> "" Then
            vif_and_registry_path = Replace(vif_and_registry_path, "HKEY_LOCAL_MACHINE\", "")
            vif_and_registry_path = Replace(vif_and_registry_path, "HKEY_CURRENT_USER\", "")

            If cl_pr.check_registry(vif_and_registry_path, vif_and_registry_key, vif_and_registry_value, False) = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If

        '###### 2 ###################################
        If vif_not_registry_path_2 <> "" And vif_not_registry_key_2 <> "" And vif_not_registry_value_2 <> "" Then
            vif_not_registry_path_2 = Replace(vif_not_registry_path_2, "HKEY_LOCAL_MACHINE\", "")
            vif_not_registry_path_2 = Replace(vif_not_registry_path_2, "HKEY_CURRENT_USER\", "")
            If cl_pr.check_registry(vif_not_registry_path_2, vif_not_registry_key_2, vif_not_registry_value_2, True) = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If

        If vif_registry_path_2 <> "" And vif_registry_key_2 <> "" And vif_registry_value_2 <> "" Then
            vif_registry_path_2 = Replace(vif_registry_path_2, "HKEY_LOCAL_MACHINE\", "")
            vif_registry_path_2 = Replace(vif_registry_path_2, "HKEY_CURRENT_USER\", "")
            If cl_pr.check_registry(vif_registry_path_2, vif_registry_key_2, vif_registry_value_2, False) = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If

        '###################################################################################
        '###################################################################################

        If vIf_procress_running <> "" Then
            ' check_process takes the names that must be running as its first argument and those
            ' that must not be running as its second. The first program's conditions and the _2
            ' conditions are checked separately and can each disable Button1.
            If cl_pr.check_process(vIf_procress_running, "") = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If
        If vIf_procress_running_2 <> "" Then
            If cl_pr.check_process(vIf_procress_running_2, "") = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If
        If vIf_procress_not_running <> "" Then
            If cl_pr.check_process("", vIf_procress_not_running) = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If
        If vIf_procress_not_running_2 <> "" Then
            If cl_pr.check_process("", vIf_procress_not_running_2) = False Then
                If vsilent Then
                    Exit Function
                End If
                If Not vsilent Then
                    f.Button1.Enabled = False
                End If
            End If
        End If

        ' In interactive mode the file field and Button3 are shown and the silent texts and logos
        ' hidden. In silent mode the input controls and buttons are hidden, the silent texts
        ' loaded in start_01 are shown, and the logo matching the special version appears. These
        ' settings take effect because f is shown only later, in start_10.
        If vsilent = False Then
            f.Datei.Enabled = True
            f.text_silent.Visible = False
            f.text_silent_small.Visible = False
            f.Logo_wifi.Visible = False
            f.logo_lormelio.Visible = False
            f.Button3.Visible = True
        Else
            f.WaitForExit.Visible = False
            f.Button1.Visible = False
            f.Button2.Visible = False
            f.Datei.Visible = False
            f.arguments.Visible = False
            f.label_arguments.Visible = False
            f.Label1.Visible = False

            f.text_silent.Visible = True
            f.text_silent_small.Visible = True

            f.WaitForExit.Visible = False
            Select Case LCase(vSpecialversion)
                Case "wifi"
                    f.Logo_wifi.Visible = True
                Case "lormelio"
                    f.logo_lormelio.Visible = True
            End Select
        End If
        ' Create ToolTip..Weitere Eigenschaften sind Popup-time, blinking, icons)
        Dim tooltip1 As New ToolTip()

        tooltip1.SetToolTip(f.Button1, "Programm starten")
        tooltip1.SetToolTip(f.WaitForExit, "Desktop Verknüpfungen erstellen")
        tooltip1.SetToolTip(f.Datei, "Programm wählen")
        tooltip1.SetToolTip(f.arguments, "Commandline Arguments")
        tooltip1.SetToolTip(f.WaitForExit, "Warten bis Programm beendet wurde")
        tooltip1.SetToolTip(f.Button3, "User Credentials (verschlüsselt) erstellen")

        ' Reaching this point returns True even when interactive checks disabled Button1; the form
        ' then opens without a usable start button.
        start_05 = True

    End Function
    ''' <summary>
    ''' Returns False only when an Excel object was requested through vexcel_use and could not be
    ''' created.
    ''' </summary>
    Function start_08() As Boolean
        ' Schema: Initialisierung.

        start_08 = False

        'Initialisierung.

        'Beim Start die MS Excel-Objete aktivieren, um sich bei Bedarf etwas Zeit zu ersparen, da die Objekte schon vorhanden sind.
        If vexcel_use = True Then
            Try
                ' CreateObject late-binds the Excel COM server and needs Excel to be registered on
                ' the machine. On failure the message is shown, the field is reset to Nothing and
                ' False is returned, which makes main call run_programm_after and exit.
                excelworksheet = CreateObject("Excel.application")
            Catch ex As Exception
                xtext_fehler = "MS Excel kann nicht initialisiert werden (" & Err.Description & ")."
                MsgBox(xtext_fehler, MsgBoxStyle.Critical, vcaption)
                excelworksheet = Nothing
                Exit Function
            End Try
        End If

        start_08 = True

    End Function
    ''' <summary>
    ''' Applies caption and version to the form and hands control to the Windows Forms message loop.
    ''' It returns only after the form closes.
    ''' </summary>
    Sub start_10()
        '#### Alle Initialisierungen & Checks sind erfolgt: Die Daten werden in der Form angezeigt.


        f.Text = vcaption
        f.version_lbl.Text = "Version " & vversion

        If vsilent Then
            ' The timer is enabled only in silent mode and before Application.Run, so it starts
            ' ticking as soon as the form's message loop runs; what it does is defined in the
            ' form.
            f.Timer_update.Enabled = True
        End If

        Try
            ' Application.Run blocks until f closes. An exception escaping it is reported only in
            ' interactive mode. In silent mode it ends the program without any message or log
            ' entry.
            Application.Run(f)
        Catch ex As Exception
            Dim _error_text As String
            If Not vsilent Then
                ' The inner Try swallows any error raised while reporting, so a failure in
                ' status_fehler_show or write_log cannot escape main.
                Try
                    Dim cl_pr As New Class_procress_runas()
                    _error_text = Err.Description
                    Call cl_pr.status_fehler_show(_error_text, True)
                    Call Class_h_log.write_log(vlog_eventlog, _
                                             vlog_file, _
                                             False, _
                                             True, _
                                             "Start_10()", _
                                             "", _
                                             _error_text)
                Catch ex2 As Exception
                End Try
            End If
        End Try

    End Sub
End Module
