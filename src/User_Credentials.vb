''' <summary>
''' A form that takes a username, a password and an optional domain, encrypts each one with
''' AES_Encrypt using the same fixed arguments, and copies the result to the clipboard as key=value
''' lines. Button1 checks and encrypts the fields in order, stopping at the first empty required
''' field or failed encryption and showing a message in Status. Abbrechen only closes the form.
''' </summary>
Public Class User_Credentials

    Private Sub Abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbrechen.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Status.Text = ""
            Dim mfile As String = ""

            ' Username
            If Len(Username.Text) = 0 Then
                Status.Text = "Es wurde kein Username eingegeben."
                Exit Sub
            End If
            Dim user As String = AES_Encrypt(Username.Text, "Process_RunAs_crypt", "alex", False, 1)
            ' An empty result counts as an encryption failure. The text is built only in memory,
            ' so leaving here leaves the clipboard untouched.
            If user = "" Then
                Status.Text = "Fehler beim Verschlüsseln (Username)"
                Exit Sub

            End If
            mfile &= "User=" & user & vbNewLine

            ' Password
            If Len(pwd.Text) = 0 Then
                Status.Text = "Es wurde kein Password eingegeben."
                Exit Sub
            End If
            Dim crypass As String = AES_Encrypt(pwd.Text, "Process_RunAs_crypt", "alex", False, 1)
            If crypass = "" Then
                Status.Text = "Fehler beim Verschlüsseln (Password)"
                Exit Sub

            End If
            mfile &= "pwd=" & crypass & vbNewLine

            ' Domain
            If Len(Domain.Text) = 0 Then
                ' An empty domain still writes the key with no value, so the output always has the
                ' same four keys.
                mfile &= "domain=" & vbNewLine
            Else
                Dim crydomain As String = AES_Encrypt(Domain.Text, "Process_RunAs_crypt", "alex", False, 1)
                If crydomain = "" Then
                    Status.Text = "Fehler beim Verschlüsseln (Domain)"
                    Exit Sub

                End If
                mfile &= "domain=" & crydomain & vbNewLine
            End If

            ' Crypt code 
            mfile &= "credentials_crypt=1"

            ' in Zwischenablage kopieren
            Clipboard.Clear()
            Clipboard.SetText(mfile)

            MsgBox("Die User Credentials (verschlüsselt) wurde in die Zwischenablage kopiert.", MsgBoxStyle.Information, "User Credentials (verschlüsselt)")
            Me.Close()

        Catch ex As Exception
            ' Err.Description reports the exception caught here, so any failure, including
            ' clipboard access, shows in Status and keeps the form open.
            Status.Text = Err.Description
        End Try
    End Sub

End Class
