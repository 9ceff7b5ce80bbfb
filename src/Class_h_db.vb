''' <summary>
''' Opens and closes Allgemein.v_db: v_db_typ 1 = Access file v_db_name, 2 = SQL server v_db_server.
''' </summary>
Public Class Class_h_db
'================================================================================================
'db_open - False bei Fehler, Meldung in Class_h.error_description
	Public Shared Function db_open() As Boolean
		' The result stays False unless Open succeeds, and a v_db_typ other than 1 or 2 keeps the
		' old connection string and still calls Open.
		db_open = False
		Try
			Select Case Allgemein.v_db_typ
				Case 1
					Allgemein.v_db.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Allgemein.v_db_name
				Case 2
					Allgemein.v_db.ConnectionString = "Provider=SQLOLEDB;Data Source=" & Allgemein.v_db_server & ";Initial Catalog=" & Allgemein.v_db_name & ";User ID=" & Allgemein.v_db_user & ";Password=" & Allgemein.v_db_pwd
			End Select
			Allgemein.v_db.Open()
			db_open = True
		Catch ex As Exception
			' Err.Description holds the caught exception's message, so a caller can read why
			' db_open returned False.
			Class_h.error_description = Err.Description
		End Try
	End Function
'================================================================================================
'db_close
	Public Shared Sub db_close()
		' Any exception from Close is ignored, so db_close can be called whether or not db_open
		' succeeded.
		Try
			Allgemein.v_db.Close()
		Catch ex As Exception
		End Try
	End Sub
'================================================================================================
End Class
