''' <summary>
''' Drives the credentials dialog that Button3 opens and checks the lines it copies to the
''' clipboard, which leave out the user name in plain text and give user, password and domain back
''' when start_01 reads them from the INI. A missing user or password keeps the clipboard unchanged.
''' </summary>
<Collection("processrunas")>
Public Class CredentialsTests
    <Fact>
    Sub dialog_lines_in_the_ini_give_the_credentials_back_at_start()
        ini_laden("")
        start_05()
        f.Show()
        f.Button3.PerformClick()
        f_uc.Domain.Text = "firma"
        f_uc.Username.Text = "admin"
        f_uc.pwd.Text = "ge=heim"
        ' A timer answers the confirmation box that follows Button1 with OK.
        dialog_bedienen(Sub(xform) xform.DialogResult = DialogResult.OK)
        f_uc.Button1.PerformClick()
        Dim xzeilen As String = Clipboard.GetText()
        Assert.Contains("credentials_crypt=1", xzeilen)
        Assert.DoesNotContain("admin", xzeilen)
        Assert.True(f_uc.IsDisposed)

        ' The copied lines become the INI, and "ge=heim" comes back whole although it contains an
        ' equals sign.
        ini_laden("RunAsAdmin=1" & vbLf & xzeilen)
        Assert.True(vRunAsAdmin)
        Assert.Equal("admin", vuser)
        Assert.Equal("ge=heim", vpwd)
        Assert.Equal("firma", vdomain)
    End Sub

    <Fact>
    Sub dialog_without_user_or_password_says_so_and_copies_nothing()
        ini_laden("")
        start_05()
        f.Show()
        Clipboard.SetText("vorher")
        f.Button3.PerformClick()
        f_uc.pwd.Text = "geheim"
        f_uc.Button1.PerformClick()
        Assert.Equal("Es wurde kein Username eingegeben.", f_uc.Status.Text)
        f_uc.Username.Text = "admin"
        f_uc.pwd.Text = ""
        f_uc.Button1.PerformClick()
        Assert.Equal("Es wurde kein Password eingegeben.", f_uc.Status.Text)
        Assert.Equal("vorher", Clipboard.GetText())
        f_uc.Abbrechen.PerformClick()
        Assert.True(f_uc.IsDisposed)
    End Sub
End Class
