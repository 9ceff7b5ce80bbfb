' Shapes and looks up Windows Forms windows. isloaded searches the application's open forms by
' Name. rounded clips a form to a rounded rectangle and paints an offset shadow along its bottom
' and right edges; it needs the PaintEventArgs, so it is meant to run from the form's Paint
' handler. The shadow relies on the form's TransparencyKey: rounded sets it to WhiteSmoke, so the
' WhiteSmoke corner blocks turn see-through and the DarkGray strips look like a drop shadow.
' Allgemein.voffset_schatten sets the shadow width and has to hold a value before painting.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class Class_h_Form

    '===============================================================================================================================
    'isloaded
    Public Shared Function isloaded(ByVal xform As String) As Boolean
		Dim frm As Form
        isloaded = False
		' Only the Name property is compared, so any open instance of that form matches and the
		' first hit ends the scan; with no open forms the result stays False.
		For Each frm In Application.OpenForms
			If frm.Name = xform Then
                isloaded = True
                Exit Function
            End If
        Next
    End Function
	''' <summary>
	''' Any exception while shaping or painting is swallowed, so a failed paint leaves the form
	''' unchanged without notice.
	''' </summary>
	Public Sub rounded(ByVal f As Form, ByVal r As Integer, ByVal e As PaintEventArgs)
		Try
			Dim tmp As Rectangle = New Rectangle(0, 0, f.Width, f.Height - 70)
			Dim grBrush As LinearGradientBrush
			Dim gr_Right As LinearGradientBrush

			Dim gp As GraphicsPath = New GraphicsPath
			e.Graphics.SmoothingMode = SmoothingMode.HighQuality
			Dim h As Integer = f.Height
			Dim w As Integer = f.Width
			' d is the diameter of each corner circle; e.g. r = 10 on a 300 x 200 form gives 20 x
			' 20 arc boxes, a top edge from x 10 to 290 and a top-right arc in the box at (280, 0)
			' sweeping from 270 to 360 degrees.
			Dim d As Integer = r * 2
			gp.AddLine(r, 0, w - r, 0)
			gp.AddArc(w - d, 0, d, d, 270, 90)
			gp.AddLine(w, r, w, h - r)
			gp.AddArc(w - d, h - d, d, d, 0, 90)
			gp.AddLine(w - r, h, r, h)
			gp.AddArc(0, h - d, d, d, 90, 90)
			gp.AddLine(0, h - r, 0, r)
			gp.AddArc(0, 0, d, d, 180, 90)
			' The Region clips both drawing and mouse input to the path outline, so the area
			' outside the corner arcs is cut away.
			f.Region = New Region(gp)
			gp.Dispose()
			' From here on every pixel painted WhiteSmoke shows through, which the two WhiteSmoke
			' fills below depend on.
			f.TransparencyKey = Color.WhiteSmoke

			'==================================================================================================
			'Form-Hintergrund ist sows. ein heller Wert

			'=================================================================== 
			'Schatten an den Rändern
			'unten
			tmp = New Rectangle(0, f.Height - Allgemein.voffset_schatten, Allgemein.voffset_schatten, f.Height)
			' Transparent block voffset_schatten wide at the bottom-left corner, so the bottom
			' shadow appears to start indented from the left edge.
			e.Graphics.FillRectangle(Brushes.WhiteSmoke, tmp)

			'rechts
			tmp = New Rectangle(f.Width - Allgemein.voffset_schatten, 0, f.Width, Allgemein.voffset_schatten)
			' Matching transparent block voffset_schatten high at the top-right corner, so the
			' right shadow starts below the top edge.
			e.Graphics.FillRectangle(Brushes.WhiteSmoke, tmp)

			'=================================================================== 

			Dim r_Bottom As Rectangle
			Dim r_Right As Rectangle
			' The bottom strip starts at x = voffset_schatten and the right strip at y =
			' voffset_schatten; with offset 5 on a 300 x 200 form they cover y 195 onward and x
			' 295 onward, and their oversized widths and heights are cut off by the form bounds.
			r_Bottom = New Rectangle(Allgemein.voffset_schatten, f.Height - Allgemein.voffset_schatten, f.Width, f.Height)
			grBrush = New LinearGradientBrush(r_Bottom, Color.DarkGray, Color.WhiteSmoke, LinearGradientMode.Vertical)
			e.Graphics.FillRectangle(Brushes.DarkGray, r_Bottom)
			r_Right = New Rectangle(f.Width - Allgemein.voffset_schatten, Allgemein.voffset_schatten, f.Width, f.Height)
			gr_Right = New LinearGradientBrush(r_Right, Color.DarkGray, Color.WhiteSmoke, LinearGradientMode.Horizontal)
			e.Graphics.FillRectangle(Brushes.DarkGray, r_Right)
			grBrush.Dispose()
			gr_Right.Dispose()
		Catch ex As Exception
		End Try
	End Sub
    '==========================================================================================================================================
    Public Class controls
        Inherits Class_h_form_controls
        '=========================================================================================================================================
    End Class

End Class
