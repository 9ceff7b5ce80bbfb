''' <summary>
''' Wraps System.IO.File and System.IO.Path calls so callers get a Boolean, a string, a size or an
''' empty value instead of an exception. copy also stores the error text in
''' Class_h.error_description and, depending on its flags, shows a message box and writes a log
''' entry. size_get_to_text builds on size_get, and directory_get uses class_h_directory.exists to
''' tell directories from files. directory_get, size_get and size_get_to_text are instance methods;
''' the others are Shared.
''' </summary>
Public Class class_h_file
'===============================================================================================================================
'Exists - Datei vorhanden?
    Public Shared Function exists(ByVal xdatei As String) As Boolean
        exists = False
        Try
			If System.IO.File.Exists(xdatei) Then
                exists = True
            End If
        Catch ex As Exception
            exists = False
        End Try
    End Function
'================================================================================================
'Copy
	Public Shared Function copy(ByVal xdatei_source As String, ByVal xdatei_destination As String, ByVal xoverwrite As Boolean, ByVal xsilent As Boolean, ByVal xcaption As String, ByVal xlog As Boolean) As Boolean
		copy = False
		Try
			System.IO.File.Copy(xdatei_source, xdatei_destination, xoverwrite)
			copy = True
		Catch ex As Exception
			copy = False
			' The error text is kept in Class_h.error_description so a silent caller can still
			' learn why the copy failed; with xoverwrite False an existing destination also counts
			' as a failure.
			Class_h.error_description = Err.Description
			If Not xsilent Then
				MsgBox("Beim Kopieren der Datei '" & xdatei_source & "' nach '" & xdatei_destination & "' ist ein Fehler aufgetreten (" & Err.Description & ").", MsgBoxStyle.Critical, xcaption)
			End If
			If xlog Then
				Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "file.copy()", xdatei_source & " -> " & xdatei_destination, Err.Description)
			End If
		End Try
	End Function
'================================================================================================
'Get_Directory - Ermittle das enthaltene Verzeichnis einer Datei oder eines Verzeichnisses (mit oder ohne Datei/Verzeichnisname)
	Public Function directory_get(ByVal xdatei As String) As String
		directory_get = ""
		Try
			' A path that is itself an existing directory comes back unchanged; otherwise the text
			' before the last separator is returned, e.g. "C:\a\b.txt" gives "C:\a", without
			' checking that the file exists.
			If class_h_directory.exists(xdatei) Then
				directory_get = xdatei
				Exit Function
			End If
		Catch ex As Exception
		End Try
		Try
			directory_get = System.IO.Path.GetDirectoryName(xdatei)
		Catch ex As Exception
		End Try
	End Function
'================================================================================================
'Size_get_to_text
	Public Function size_get_to_text(ByVal xdatei As String) As String
		Dim xsize As Long
		xsize = size_get(xdatei)
		' Dividing by 1024 gives a fraction that is rounded to even when stored back into the
		' Long: 600 bytes gives 1 kB, while 512 bytes gives 0.5, which rounds to 0 and returns "",
		' as does a missing file.
		xsize = xsize / 1024
		If xsize < 1024 Then
			If xsize = 0 Then
				size_get_to_text = ""
			Else
				size_get_to_text = xsize & " kB"
			End If
		Else
			' From 1024 kB up, the kB value is divided again and shown with one decimal; e.g.
			' 3145728 bytes gives 3072 kB and "3.0 MB", with the decimal sign following the
			' current culture.
			size_get_to_text = Format(xsize / 1024, "0.0") & " MB"
		End If
	End Function
'================================================================================================
'Size_get
	Public Function size_get(ByVal xdatei As String) As Long
		Dim xinfo As System.IO.FileInfo
		Try
			xinfo = New System.IO.FileInfo(xdatei)
			' Reading Length throws for a missing file, so a missing file and an empty one both
			' give 0.
			size_get = xinfo.Length
		Catch ex As Exception
			size_get = 0
		End Try
	End Function
	'================================================================================================
	Public Shared Function extension_get(ByVal xdatei As String) As String
		extension_get = ""
		Try
			' The extension includes its leading dot, e.g. ".txt", and is "" for a name without
			' one.
			extension_get = System.IO.Path.GetExtension(xdatei)
		Catch ex As Exception
			extension_get = ""
		End Try
	End Function
	'================================================================================================
	Public Shared Function filename_get(ByVal xdatei As String) As String
		filename_get = ""
		Try
			filename_get = System.IO.Path.GetFileName(xdatei)
		Catch ex As Exception
			filename_get = ""
		End Try
	End Function
	'================================================================================================
	Public Shared Function filename_without_extension_get(ByVal xdatei As String) As String
		filename_without_extension_get = ""
		Try
			filename_without_extension_get = System.IO.Path.GetFileNameWithoutExtension(xdatei)
		Catch ex As Exception
			filename_without_extension_get = ""
		End Try
	End Function

End Class
