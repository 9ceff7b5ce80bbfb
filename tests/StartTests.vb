<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Sub silent_runs_the_program_in_its_working_directory_and_exits()
        Dim xarbeit As String = neuer_ordner()
        Dim xordner As String = programm_starten("programm=/bin/sh" & vbLf &
            "arguments=-c ""pwd > out.txt; echo $0 >> out.txt"" eins" & vbLf &
            "WorkingDirectory=" & xarbeit & vbLf & "wait_for_exit=1", "-silent")
        Assert.Equal(xarbeit & vbLf & "eins" & vbLf, File.ReadAllText(Path.Combine(xarbeit, "out.txt")))
        Dim xlog As String = File.ReadAllText(Path.Combine(xordner, "processrunas.log"))
        Assert.Contains(vbTab & "Start" & vbTab, xlog)
        Assert.Contains(vbTab & "Ende" & vbTab, xlog)
    End Sub
End Class
