''' <summary>
''' Reads facts about the machine, the user and the running system from the .NET environment, WMI
''' and the registry; several methods return "", False or a default instead of throwing.
''' specialfolder_sysdir depends on Allgemein.vOSArchitecture, which OSArchitecture can supply, so
''' OSArchitecture has to run first. Domainname calls computer to tell a domain logon from a local
''' one. OSArchitecture reports WMI failures through Class_h_log using the log targets held in
''' Allgemein. The methods without an As clause return their string inside an Object.
''' </summary>
Public Class Class_h_environment
'==========================================================================================================================================
'computer
    Public Shared Function computer()
        Try
            computer = My.Computer.Name
        Catch ex As Exception
			computer = ""
        End Try
    End Function
'============================================================================================================================================================
'specielfolder_temp
    Public Shared Function specialfolder_temp() As String
        Return System.IO.Path.GetTempPath()
    End Function
'============================================================================================================================================================
'specielfolder_system32
    Public Shared Function specialfolder_system32() As String
        Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
    End Function
'============================================================================================================================================================
'specielfolder_userprofile
    Public Shared Function specialfolder_userprofile() As String
        ' GetEnvironmentVariable returns Nothing when the variable is not set, and the same holds
        ' for windir, ProgramFiles and ProgramFiles(x86); the last is absent on 32-bit Windows.
        Return System.Environment.GetEnvironmentVariable("userprofile")
    End Function
'============================================================================================================================================================
'specielfolder_sysdir
    Public Shared Function specialfolder_sysdir() As String
        Dim xWindowsPath As String
		Dim xsysdir As String
		xWindowsPath = System.Environment.GetEnvironmentVariable("windir")
		' Allgemein.vOSArchitecture must be filled beforehand, e.g. from OSArchitecture(). Only
		' "32-Bit" and "64-Bit", in any case ("64-bit" on English Windows), assign xsysdir. On
		' 64-bit Windows, SysWOW64 holds the 32-bit system files.
		Select Case LCase(Allgemein.vOSArchitecture)
			Case "32-bit"
				xsysdir = xWindowsPath & "\system32"
			Case "64-bit"
				xsysdir = xWindowsPath & "\SysWOW64"
		End Select
		' When neither case matched, xsysdir was never assigned and Nothing is returned.
		Return xsysdir
    End Function
'============================================================================================================================================================
'specielfolder_windir
	Public Shared Function specialfolder_windir() As String
		Return System.Environment.GetEnvironmentVariable("windir")
	End Function
'============================================================================================================================================================
'specialfolder_ProgramFiles_x86
	Public Shared Function specialfolder_ProgramFiles_x86() As String
		Return System.Environment.GetEnvironmentVariable("ProgramFiles(x86)")
	End Function
'============================================================================================================================================================
'specialfolder_ProgamFiles
 	Public Shared Function specialfolder_ProgramFiles() As String
		Return System.Environment.GetEnvironmentVariable("ProgramFiles")
	End Function
'============================================================================================================================================================
'User
    Public Shared Function User()
        Try
            User = System.Environment.UserName
        Catch ex As Exception
            User = ""
        End Try
    End Function
'============================================================================================================================================================
'IsAdmin
    Public Shared Function isAdmin() As Boolean
        Dim xUser As System.Security.Principal.WindowsPrincipal
        Try
            ' The policy makes Thread.CurrentPrincipal a WindowsPrincipal for the process's
            ' Windows identity, which the assignment below needs. Under UAC an administrator's
            ' non-elevated token is filtered, so this reports False until the process runs
            ' elevated.
            AppDomain.CurrentDomain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)
            xUser = System.Threading.Thread.CurrentPrincipal
            isAdmin = xUser.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            isAdmin = False
        End Try
    End Function
'============================================================================================================================================================
'OSVersion
    Public Shared Function OSVersion()
        Try
            ' Only major and minor are joined; e.g. Major 6 and Minor 1 give "6.1".
            OSVersion = Environment.OSVersion.Version.Major & "." & Environment.OSVersion.Version.Minor
        Catch ex As Exception
            OSVersion = ""
        End Try
    End Function
'============================================================================================================================================================
'Domainname
    Public Shared Function Domainname()
        Try
            Dim xdomainname As String = Environment.UserDomainName
            ' On a machine outside a domain UserDomainName equals the computer name, so a local
            ' logon yields "".
            If xdomainname = Class_h_environment.computer Then
                Domainname = ""
            Else
                Domainname = xdomainname
            End If
        Catch ex As Exception
            Domainname = ""
        End Try
    End Function
'============================================================================================================================================================
'Process_is_running()
Public Shared Function Process_is_running(ByVal xprocess_name As String) As Integer
	Dim xPComs() As Process
	Dim i As Integer
	' Counts matches rather than flagging them: each process whose name matches, ignoring case,
	' adds one, so 0 means not running. ProcessName carries no ".exe", so xprocess_name must be
	' given without it.
	Process_is_running = 0
	xPComs = Process.GetProcesses
	For i = 0 To UBound(xPComs)
		If LCase(xprocess_name) = LCase(xPComs(i).ProcessName) Then
			Process_is_running += 1
		End If
	Next i
End Function
'============================================================================================================================================================
'is_workstation
	Public Shared Function is_workstation() As Boolean
		Dim query As Object
		Dim item As Object
		Dim objWMIService As Object
		is_workstation = False
		' GetObject sits outside the Try, so a failure to bind to WMI reaches the caller; the same
		' holds in OSArchitecture.
		objWMIService = GetObject("winmgmts:\\.")
		Try
			query = objWMIService.ExecQuery("select *  from Win32_ComputerSystem")
			For Each item In query
				'Win10 - Anzeige ergibt 1
				Dim xrole As Object = item.DomainRole
				' DomainRole values 0 to 2 count as workstation and 3 and above do not; if the
				' query returned several rows, the last one would decide.
				If xrole = 0 OrElse xrole = 1 OrElse xrole = 2 Then
					is_workstation = True
				Else
					is_workstation = False
				End If
			Next
		Catch ex As Exception
		End Try
	End Function
'============================================================================================================================================================
'OSArchitecture
	Public Shared Function OSArchitecture() As String
		Dim item As Object
		Dim objWMIService As Object
		Dim query As Object
		' The default stays when WMI returns no rows; otherwise the last row's value replaces it.
		OSArchitecture = "32-Bit"
		objWMIService = GetObject("winmgmts:\\.")
		Try
			query = objWMIService.ExecQuery("select *  from Win32_OperatingSystem")
			For Each item In query
				OSArchitecture = item.OSArchitecture
			Next
		Catch ex As Exception
			OSArchitecture = "32-Bit"
			Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, False, True, "OSArchitecture()", "WMI", Err.Description)
		End Try
	End Function
'============================================================================================================================================================
'UAC_enabled
	Public Shared Function UAC_enabled() As Boolean
		Dim xvalue As String
		UAC_enabled = False
		Try
			' A DWORD of 1 converts to the string "1". A missing value yields the "" default and a
			' missing key yields Nothing, and both give False.
			xvalue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Policies\System", "EnableLUA", "")
			If xvalue = "1" Then
				UAC_enabled = True
			End If
		Catch ex As Exception
			UAC_enabled = False
		End Try

	End Function
End Class
