''' <summary>
''' Helpers of the tests: start_01 in this process with an INI beside processrunas.exe, or the
''' built program copied with an INI into a folder of its own and started as a user starts it.
''' </summary>
Module Helfer
    Function neuer_ordner() As String
        neuer_ordner = Path.Combine(Testordner.wurzel, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(neuer_ordner)
    End Function

    ''' <summary>
    ''' Writes xini as processrunas.ini beside processrunas.exe, sets the module's state back as main
    ''' sets it (a fresh form, the flags that start_01 only ever sets one way, a new log file) and
    ''' runs start_01.
    ''' </summary>
    Function ini_laden(ByVal xini As String) As Boolean
        File.WriteAllText(cl_h.programm_verzeichnis() & "processrunas.ini", xini)
        f.Dispose()
        f = New start()
        vRunAsAdmin = True
        vworkstation_only = True
        vUAC_disabled = False
        vIf_Windows_Architecture_32bit = True
        vIf_Windows_Architecture_64bit = True
        vIf_Windows_Version_higher = 0
        vIf_Windows_Version_lower = 0
        vif_registry_value_lower = False
        vShowSeconds = 0
        vlog_file = True
        vlog_file_name = Path.Combine(neuer_ordner(), "processrunas.log")
        ini_laden = start_01()
    End Function

    ''' <summary>
    ''' Does xaktion with the next modal dialog (message box, file dialog), as the user's click would.
    ''' </summary>
    Sub dialog_bedienen(ByVal xaktion As Action(Of Form))
        Dim xtimer As New Timer()
        xtimer.Interval = 100
        AddHandler xtimer.Tick, Sub()
                                    For Each xform As Form In Application.OpenForms
                                        If xform.Modal Then
                                            xtimer.Dispose()
                                            xaktion(xform)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        xtimer.Start()
    End Sub

    ''' <summary>
    ''' A shell script for run_programm_after; when it runs, it makes the file script & ".lief".
    ''' </summary>
    Function nach_skript() As String
        nach_skript = Path.Combine(neuer_ordner(), "nach.sh")
        File.WriteAllText(nach_skript, "#!/bin/sh" & vbLf & "touch " & nach_skript & ".lief" & vbLf)
        Process.Start("chmod", "+x " & nach_skript).WaitForExit()
    End Function

    Function datei_erscheint(ByVal xdatei As String) As Boolean
        For i As Integer = 1 To 50
            If File.Exists(xdatei) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        datei_erscheint = File.Exists(xdatei)
    End Function

    Function log_lesen() As String
        log_lesen = If(File.Exists(vlog_file_name), File.ReadAllText(vlog_file_name), "")
    End Function

    ''' <summary>
    ''' Copies processrunas.exe and its libraries into a new folder with xini as processrunas.ini,
    ''' runs "mono processrunas.exe xargs" there and waits until it ends. Returns the folder.
    ''' </summary>
    Function programm_starten(ByVal xini As String, ByVal xargs As String) As String
        Dim xordner As String = neuer_ordner()
        For Each xdatei As String In Directory.GetFiles(cl_h.programm_verzeichnis())
            Dim xname As String = Path.GetFileName(xdatei)
            If xname.StartsWith("processrunas.exe") OrElse (xname.StartsWith("System.") AndAlso xname.EndsWith(".dll")) Then
                File.Copy(xdatei, Path.Combine(xordner, xname))
            End If
        Next
        File.WriteAllText(Path.Combine(xordner, "processrunas.ini"), xini)
        Dim xinfo As New ProcessStartInfo("mono", "processrunas.exe " & xargs)
        xinfo.WorkingDirectory = xordner
        xinfo.UseShellExecute = False
        Using xp As Process = Process.Start(xinfo)
            Assert.True(xp.WaitForExit(60000), "processrunas.exe endet nicht.")
        End Using
        programm_starten = xordner
    End Function
End Module

''' <summary>
''' All test classes form one collection: they share the module's state and run one after another.
''' At its end the folders that neuer_ordner made are deleted.
''' </summary>
<CollectionDefinition("processrunas")>
Public Class Testordner
    Implements ICollectionFixture(Of Testordner), IDisposable

    Public Shared ReadOnly wurzel As String = Path.Combine(Path.GetTempPath(), "processrunas_test_" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(wurzel, True)
    End Sub
End Class
