Imports System.Security
Imports System.Security.Cryptography

''' <summary>
''' Helpers of the program: its own folder and file name, the INI reader, AES for the
''' credentials and the SecureString for ProcessStartInfo.Password.
''' </summary>
Public Class Class_h
	''' <summary>
	''' Text of the last error, set by helpers that return False (class_h_file.copy, Class_h_db.db_open).
	''' </summary>
	Public Shared error_description As String = ""
'================================================================================================
'programm_verzeichnis - Verzeichnis von processrunas.exe, mit Trennzeichen am Ende
	Public Function programm_verzeichnis() As String
		programm_verzeichnis = System.IO.Path.GetDirectoryName(GetType(Class_h).Assembly.Location) & System.IO.Path.DirectorySeparatorChar
	End Function
'================================================================================================
'programm_datei - Dateiname von processrunas.exe ohne Erweiterung
	Public Function programm_datei() As String
		programm_datei = System.IO.Path.GetFileNameWithoutExtension(GetType(Class_h).Assembly.Location)
	End Function
'================================================================================================
'ini_einlesen - Wert der ersten Zeile "xkey=..." (Gross-/Kleinschreibung des Keys egal), sonst ""
	Public Shared Function ini_einlesen(ByVal xdatei As String, ByVal xkey As String) As String
		ini_einlesen = ""
		Try
			For Each xzeile As String In System.IO.File.ReadAllLines(xdatei)
				Dim xpos As Integer = InStr(xzeile, "=")
				If xpos > 0 AndAlso LCase(Trim(Left(xzeile, xpos - 1))) = LCase(xkey) Then
					ini_einlesen = Mid(xzeile, xpos + 1)
					Exit Function
				End If
			Next
		Catch ex As Exception
			ini_einlesen = ""
		End Try
	End Function
'================================================================================================
'AES_Encrypt / AES_Decrypt - Schluessel und IV aus Passwort und Salt (Rfc2898, xiterations Durchlaeufe),
'xkey_256bit: 256-bit statt 128-bit Schluessel. Ergebnis Base64 bzw. Klartext, "" bei Fehler.
	Public Shared Function AES_Encrypt(ByVal xtext As String, ByVal xpassword As String, ByVal xsalt As String, ByVal xkey_256bit As Boolean, ByVal xiterations As Integer) As String
		AES_Encrypt = ""
		Try
			Dim xdaten() As Byte = System.Text.Encoding.UTF8.GetBytes(xtext)
			AES_Encrypt = Convert.ToBase64String(AES_transform(xdaten, xpassword, xsalt, xkey_256bit, xiterations, True))
		Catch ex As Exception
			AES_Encrypt = ""
		End Try
	End Function

	Public Shared Function AES_Decrypt(ByVal xtext As String, ByVal xpassword As String, ByVal xsalt As String, ByVal xkey_256bit As Boolean, ByVal xiterations As Integer) As String
		AES_Decrypt = ""
		Try
			Dim xdaten() As Byte = Convert.FromBase64String(xtext)
			AES_Decrypt = System.Text.Encoding.UTF8.GetString(AES_transform(xdaten, xpassword, xsalt, xkey_256bit, xiterations, False))
		Catch ex As Exception
			AES_Decrypt = ""
		End Try
	End Function

	Private Shared Function AES_transform(ByVal xdaten() As Byte, ByVal xpassword As String, ByVal xsalt As String, ByVal xkey_256bit As Boolean, ByVal xiterations As Integer, ByVal xencrypt As Boolean) As Byte()
		' Rfc2898DeriveBytes verlangt mindestens 8 Byte Salt ("alex" hat 4): der SHA256-Hash des Salts wird verwendet.
		Dim xsalt_bytes() As Byte = SHA256.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(xsalt))
		Using xderive As New Rfc2898DeriveBytes(xpassword, xsalt_bytes, xiterations), xaes As Aes = Aes.Create()
			xaes.Key = xderive.GetBytes(If(xkey_256bit, 32, 16))
			xaes.IV = xderive.GetBytes(16)
			Dim xtransform As ICryptoTransform = If(xencrypt, xaes.CreateEncryptor(), xaes.CreateDecryptor())
			AES_transform = xtransform.TransformFinalBlock(xdaten, 0, xdaten.Length)
		End Using
	End Function
'================================================================================================
'LoadSecureString - Text als SecureString (ProcessStartInfo.Password)
	Public Shared Function LoadSecureString(ByVal xtext As String) As SecureString
		LoadSecureString = New SecureString()
		For Each xzeichen As Char In xtext
			LoadSecureString.AppendChar(xzeichen)
		Next
		LoadSecureString.MakeReadOnly()
	End Function
'================================================================================================
End Class
