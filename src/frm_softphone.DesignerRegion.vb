Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form

#Region "Designer"

#End Region

End Class
