Namespace Global.InovarDal.UtilizadoresOrmModel

    ''' <summary>
    ''' A user of the program (Tb_Utilizador).
    ''' </summary>
    Public Class Utilizador
        Public Property Id As Integer
        Public Property Login As String
        Public Property Email As String
    End Class

    ''' <summary>
    ''' A user's MFA: the TOTP secret (none for the e-mail method) and the method, "App" or "Email".
    ''' </summary>
    Public Class UtilizadorMfa
        Public Property SecretKey As String
        Public Property Method As String
        Public Property ActivatedAt As DateTime
        Public Property LastUsedAt As DateTime?
    End Class

    Public Class UtilizadorMfaLog
        Public Property FK_Utilizador As Integer
        Public Property LogDate As DateTime
        Public Property EventType As String
        Public Property Success As Boolean
        Public Property IpAddress As String
        Public Property Notes As String
    End Class

    ''' <summary>
    ''' A temporary exception from MFA; DeletedOn is set when it is revoked.
    ''' </summary>
    Public Class UtilizadorMfaExcecao
        Public Property DataExpiracao As DateTime
        Public Property Motivo As String
        Public Property ConcedidoPor As String
        Public Property DeletedOn As DateTime?
    End Class

    Public Class MfaPerfilObrigatorio
        Public Property IdPerfil As Integer
        Public Property IsObrigatorio As Boolean
    End Class

End Namespace
