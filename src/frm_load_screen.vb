''' <summary>
''' Declares the frm_load_screen form, with an empty class body here.
''' </summary>
Public Class frm_load_screen

End Class
