' Declares the form's ag_status enum, whose members take values 0 through 4 in declaration order.
Imports SOFTPHONE.PortSIP

Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form
    Implements SIPCallbackEvents

    Enum ag_status
        ''' <summary>
        ''' OFFLINE is 0, so any ag_status field that is never assigned reads as OFFLINE.
        ''' </summary>
        OFFLINE
        DISPONIVEL
        PAUSA
        ATIVO
        RECEPTIVO
    End Enum

End Class
