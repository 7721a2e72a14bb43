Public Class frm_mediaplayer

End Class
