Imports InovarDal
Imports InovarDal.UtilizadoresOrmModel

Namespace Global.InovarServices.GLOBAL_.MFA

    ''' <summary>
    ''' A user's MFA: whether it is on, its secret and method. Each change is logged.
    ''' </summary>
    Public NotInheritable Class MfaDataService

        Public Shared Function HasMfaEnabled(idUtilizador As Integer) As Boolean
            Return CLng(MfaDatabase.Scalar("SELECT COUNT(*) FROM UtilizadorMfa WHERE FK_Utilizador = @p0", idUtilizador)) > 0
        End Function

        Public Shared Function GetMfaInfo(idUtilizador As Integer) As UtilizadorMfa
            Return MfaDatabase.Query("SELECT SecretKey, Method, ActivatedAt, LastUsedAt FROM UtilizadorMfa WHERE FK_Utilizador = @p0",
                Function(r) New UtilizadorMfa With {
                    .SecretKey = TryCast(r("SecretKey"), String),
                    .Method = CStr(r("Method")),
                    .ActivatedAt = CDate(r("ActivatedAt")),
                    .LastUsedAt = MfaDatabase.Nullable(Of DateTime)(r("LastUsedAt"))
                }, idUtilizador).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Turns MFA on with the given method ("App" with its secret), replacing any earlier setup.
        ''' </summary>
        Public Shared Sub SaveSecretKey(idUtilizador As Integer, secretKey As String, userNameLog As String, userIp As String, method As String)
            MfaDatabase.Execute("INSERT OR REPLACE INTO UtilizadorMfa (FK_Utilizador, SecretKey, Method, ActivatedAt, LastUsedAt) VALUES (@p0, @p1, @p2, @p3, NULL)",
                                idUtilizador, secretKey, method, DateTime.Now)
            MfaLogService.LogEvent(idUtilizador, "Ativacao" & method, True, userIp, Nothing, userNameLog)
        End Sub

        ''' <summary>
        ''' Turns MFA on with codes sent by e-mail: no secret.
        ''' </summary>
        Public Shared Sub SaveEmailMethod(idUtilizador As Integer, userNameLog As String, userIp As String)
            SaveSecretKey(idUtilizador, Nothing, userNameLog, userIp, "Email")
        End Sub

        Public Shared Sub RemoveMfa(idUtilizador As Integer, userNameLog As String, userIp As String)
            MfaDatabase.Execute("DELETE FROM UtilizadorMfa WHERE FK_Utilizador = @p0", idUtilizador)
            MfaLogService.LogEvent(idUtilizador, "Desativacao", True, userIp, Nothing, userNameLog)
        End Sub

    End Class

End Namespace
