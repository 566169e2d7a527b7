''' <summary>
''' Callbacks wiring for MFA UI library. Set these from the host before showing MFA forms.
''' </summary>
Public Class MfaCallBacks

    ''' <summary>
    ''' Callback usado para enviar email. O hosting pode implementar com SMTP.
    ''' </summary>
    Public Shared Property OnSendEmail As Func(Of String, String, String, String)

End Class
