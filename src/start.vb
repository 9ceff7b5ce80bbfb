' Lets the user pick a program and start it through Class_procress_runas, either from Button1 or
' once from Timer_update, and opens a User_Credentials form from Button3. Two timers fade the form
' in and out by changing Opacity. Datei holds the chosen path and also seeds the file dialog's
' starting folder.
Imports System.IO

Public Class start

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim clas_process_runas As New Class_procress_runas
        clas_process_runas.run_programm()

    End Sub


    Private Sub Timer_start_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_start.Tick
        ' Each tick adds 0.05, so a fade from 0 to 1 takes 20 ticks.
        Me.Opacity = Me.Opacity + 0.05

        If Me.Opacity = 1 Then
            Timer_start.Enabled = False

        End If
    End Sub

    Private Sub Timer_ende_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ende.Tick
        ' When opacity reaches 0, the form closes and the whole application exits.
        Me.Opacity = Me.Opacity - 0.05
        If Me.Opacity = 0 Then
            Me.Close()
            Application.Exit()
        End If
    End Sub

    Private Sub Timer_update_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_update.Tick
        ' The timer is disabled before launching, so the program starts only once per time the
        ' timer is enabled.
        Timer_update.Enabled = False
        Dim clas_process_runas As New Class_procress_runas
        Application.DoEvents()

        clas_process_runas.run_programm()


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim oFileDialog As OpenFileDialog
        Dim vfirstinitialDirectory As String = ""
        If Len(Datei.Text) > 0 Then
            Try
                ' GetDirectoryName can throw on an invalid path. The exception is swallowed and
                ' the string stays empty, so the dialog falls back to the current directory.
                vfirstinitialDirectory = IO.Path.GetDirectoryName(Datei.Text)
            Catch ex As Exception

            End Try


        End If


        oFileDialog = New OpenFileDialog

        With oFileDialog
            If (vfirstinitialDirectory <> "") Then
                .InitialDirectory = vfirstinitialDirectory
            Else
                .InitialDirectory = System.IO.Directory.GetCurrentDirectory()
            End If
            .Filter = "Programme (*.exe) | *.exe; |Alle Dateien (*.*) | *.*"
            ' FilterIndex is 1-based, so the dialog opens on the .exe-only filter.
            .FilterIndex = 1
        End With


        If oFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Datei.Text = oFileDialog.FileName
            Try

            Catch ex As Exception

            End Try


        End If

    End Sub

    Private Sub Timer_progressbar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Application.DoEvents()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try

            ' A new User_Credentials is created and given tooltips only if none is loaded.
            ' Otherwise the existing f_uc is shown again.
            If Class_h_Form.isloaded("User_Credentials") = False Then

                f_uc = New User_Credentials

                Dim toolTip1 As New ToolTip

                toolTip1.SetToolTip(f_uc.Domain, "Domain")
                toolTip1.SetToolTip(f_uc.Username, "Benutzername")
                toolTip1.SetToolTip(f_uc.pwd, "Kennwort")
            End If

            f_uc.Show()
        Catch ex As Exception

        End Try
    End Sub
End Class
