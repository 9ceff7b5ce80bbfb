''' <summary>
''' Counts non-overlapping occurrences of xsuch in xtext with repeated InStr calls, and any
''' exception gives 0.
''' </summary>
Public Class Class_Allgemein
'================================================================================================
'instr_count - Wie oft steht xsuch in xtext?
	Public Function instr_count(ByVal xtext As String, ByVal xsuch As String) As Integer
		instr_count = 0
		Try
			Dim xpos As Integer = InStr(xtext, xsuch)
			Do While xpos > 0
				instr_count += 1
				' The next search starts just past the match, so "aaaa" with "aa" finds 1, then 3,
				' and counts 2.
				xpos = InStr(xpos + Len(xsuch), xtext, xsuch)
			Loop
		Catch ex As Exception
			instr_count = 0
		End Try
	End Function
'================================================================================================
End Class
