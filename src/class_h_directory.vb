''' <summary>
''' Wraps System.IO.Directory calls so they return True or False instead of throwing, and derives a
''' parent directory by string handling. create also reports True for a directory that already
''' exists, and delete with xrecursive False fails, returning False, on a non-empty directory.
''' get_upper_dir strips one trailing separator, then cuts after the last remaining separator. It
''' returns "" when the separator count reported by Class_Allgemein.instr_count does not exceed the
''' prefix count, which is one for a drive path and three for a "\\" network path. For example,
''' "C:\a\b\" gives "C:\a\", "C:\a" gives "", and "\\srv\share\dir" gives "\\srv\share\".
''' </summary>
Public Class class_h_directory
'================================================================================================
'Exists - Verzeichnis vorhanden?
	Public Shared Function exists(ByVal xverz As String) As Boolean
		exists = False
		Try
			If System.IO.Directory.Exists(xverz) Then
				exists = True
				Exit Function
			End If
		Catch ex As Exception
			exists = False
			Exit Function
		End Try
	End Function
'================================================================================================
'create
	Public Shared Function create(ByVal xverz As String) As Boolean
		create = False
		Try
			System.IO.Directory.CreateDirectory(xverz)
			create = True
		Catch ex As Exception
			create = False
		End Try
	End Function
'================================================================================================
'delete
	Public Shared Function delete(ByVal xverz As String, ByVal xrecursive As Boolean) As Boolean
		delete = False
		Try
			System.IO.Directory.Delete(xverz, xrecursive)
			delete = True
		Catch ex As Exception
			delete = False
		End Try
	End Function
'================================================================================================
'Get_Upper_Dir
	Public Shared Function get_upper_dir(ByVal xverz As String) As String
		get_upper_dir = ""
		Try
			Dim c_allgemein As New Class_Allgemein
			If Right(xverz, 1) = IO.Path.DirectorySeparatorChar Then
				xverz = Left(xverz, Len(xverz) - 1)
			End If
			Dim xstart As Integer = 1
			If Left(xverz, 2) = "\\" Then xstart = 3
			If c_allgemein.instr_count(xverz, IO.Path.DirectorySeparatorChar) > xstart Then
				get_upper_dir = Left(xverz, InStrRev(xverz, IO.Path.DirectorySeparatorChar))
			End If
		Catch ex As Exception
			get_upper_dir = ""
		End Try
	End Function
	'================================================================================================
End Class
