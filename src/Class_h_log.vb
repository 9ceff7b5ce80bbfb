''' <summary>
''' Logging of the program: one line a call into Allgemein.vlog_file_name (xfile) and/or an entry
''' in the event log (xeventlog).
''' </summary>
Public Class Class_h_log
'================================================================================================
'write_log
	Public Shared Sub write_log(ByVal xeventlog As Boolean, ByVal xfile As Boolean, ByVal xtable As Boolean, ByVal xerror As Boolean, ByVal xfunction As String, ByVal xparameter As String, ByVal xtext As String)
		Dim xart As String = If(xerror, "Fehler", "Info")
		If xfile Then
			Try
				System.IO.File.AppendAllText(Allgemein.vlog_file_name, Format(Now, "dd.MM.yyyy HH:mm:ss") & vbTab & xart & vbTab & xfunction & vbTab & xparameter & vbTab & xtext & vbNewLine)
			Catch ex As Exception
			End Try
		End If
		If xeventlog Then
			Try
				EventLog.WriteEntry(Allgemein.vcaption, xfunction & " " & xparameter & ": " & xtext, If(xerror, EventLogEntryType.Error, EventLogEntryType.Information))
			Catch ex As Exception
			End Try
		End If
	End Sub
'================================================================================================
End Class
