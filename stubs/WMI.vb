' Stand-in for WMI (GetObject("winmgmts:\\.")), compiled only outside Windows: Mono's GetObject
' can't bind a moniker. Found before Microsoft.VisualBasic.Interaction.GetObject by the program's
' own calls; ExecQuery gives one row with the values that is_workstation and OSArchitecture read.
Public Module WMI
	Public Function GetObject(ByVal PathName As String) As Object
		GetObject = New WMI_service()
	End Function

	Public Class WMI_service
		Public Function ExecQuery(ByVal xquery As String) As Object
			ExecQuery = New WMI_row() {New WMI_row()}
		End Function
	End Class

	Public Class WMI_row
		' 0 = Standalone Workstation.
		Public ReadOnly Property DomainRole As Integer = 0
		Public ReadOnly Property OSArchitecture As String = If(Environment.Is64BitOperatingSystem, "64-Bit", "32-Bit")
	End Class
End Module
