Public Class frm_contatos

End Class
