' Stand-in for System.Data.OleDb.OleDbConnection, compiled only outside Windows: under Mono
' "New OleDb.OleDbConnection" throws NotImplementedException and module Allgemein could not start.
' There is no OLE DB provider here, so Open fails with a message that says so.
Namespace OleDb
	Public Class OleDbConnection
		Public Property ConnectionString As String = ""

		Public Sub Open()
			Throw New NotSupportedException("Kein OLE DB-Provider auf diesem System.")
		End Sub

		Public Sub Close()
		End Sub
	End Class
End Namespace
