''' <summary>
''' Calls single helpers directly, without start_01: the INI lookup, the parent folder, the choice
''' of system folder and the AES round trip.
''' </summary>
<Collection("processrunas")>
Public Class RegelTests
    <Fact>
    Sub ini_einlesen_takes_the_first_key_without_regard_to_case()
        Dim xini As String = Path.Combine(neuer_ordner(), "processrunas.ini")
        File.WriteAllText(xini, "caption=Titel" & vbLf & "User=YWJjZA==" & vbLf & "user=zweiter" & vbLf)
        ' The first matching line wins without regard to case, so the later "user" line is
        ' ignored, and a missing key gives an empty result.
        Assert.Equal("YWJjZA==", Class_h.ini_einlesen(xini, "user"))
        Assert.Equal("Titel", Class_h.ini_einlesen(xini, "CAPTION"))
        Assert.Equal("", Class_h.ini_einlesen(xini, "pwd"))
    End Sub

    <Fact>
    Sub get_upper_dir_gives_the_parent_with_its_separator()
        Dim s As Char = Path.DirectorySeparatorChar
        Assert.Equal(s & "a" & s & "b" & s, class_h_directory.get_upper_dir(s & "a" & s & "b" & s & "c"))
        Assert.Equal(s & "a" & s, class_h_directory.get_upper_dir(s & "a" & s & "b" & s))
        ' A path with only one level has no parent and gives an empty result.
        Assert.Equal("", class_h_directory.get_upper_dir(s & "a"))
    End Sub

    <Fact>
    Sub specialfolder_sysdir_takes_the_architecture_in_any_case()
        vOSArchitecture = "64-bit"
        ' Lowercase "64-bit" still selects SysWOW64, so the architecture text is compared without
        ' regard to case.
        Assert.Equal(Class_h_environment.specialfolder_windir() & "\SysWOW64", Class_h_environment.specialfolder_sysdir())
    End Sub

    <Fact>
    Sub AES_round_trip_needs_the_same_password_and_salt()
        Dim xcrypt As String = Class_h.AES_Encrypt("geheim", "Passwort", "alex", False, 1)
        Assert.NotEqual("", xcrypt)
        Assert.NotEqual("geheim", xcrypt)
        Assert.Equal("geheim", Class_h.AES_Decrypt(xcrypt, "Passwort", "alex", False, 1))
        ' A wrong password or salt derives another key and IV, so the plain text does not come
        ' back.
        Assert.NotEqual("geheim", Class_h.AES_Decrypt(xcrypt, "anderes", "alex", False, 1))
        Assert.NotEqual("geheim", Class_h.AES_Decrypt(xcrypt, "Passwort", "bob", False, 1))
    End Sub
End Class
