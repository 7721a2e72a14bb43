''' <summary>
''' Declares the frm_msg_cbx form, with an empty class body here.
''' </summary>
Public Class frm_msg_cbx

End Class
