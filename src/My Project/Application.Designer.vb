Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        ''' <summary>
        ''' A fresh profile (no account saved) starts with frm_minimal_settings; otherwise the
        ''' softphone opens directly.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            If Global.SOFTPHONE.My.MyProject.Forms.frm_softphone.check_init_settings() Then
                Me.MainForm = Global.SOFTPHONE.My.MyProject.Forms.frm_softphone
            Else
                Me.MainForm = Global.SOFTPHONE.My.MyProject.Forms.frm_minimal_settings
            End If
        End Sub

    End Class

End Namespace
