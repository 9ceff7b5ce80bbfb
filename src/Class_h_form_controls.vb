''' <summary>
''' Base class of Class_h_Form.controls; nothing calls a member of it.
''' </summary>
Public Class Class_h_form_controls
End Class
