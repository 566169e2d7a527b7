Imports InovarDal
Imports InovarDal.UtilizadoresOrmModel

Namespace Global.InovarServices.GLOBAL_.MFA

    ''' <summary>
    ''' Temporary exceptions from MFA, granted and revoked by administrators. Each change is logged.
    ''' </summary>
    Public NotInheritable Class MfaExcecaoService

        ''' <summary>
        ''' The user's latest exception, revoked or expired ones included; Nothing if none was ever granted.
        ''' </summary>
        Public Shared Function ObterExcecao(idUtilizador As Integer) As UtilizadorMfaExcecao
            Return MfaDatabase.Query("SELECT DataExpiracao, Motivo, ConcedidoPor, DeletedOn FROM UtilizadorMfaExcecao " &
                                     "WHERE FK_Utilizador = @p0 ORDER BY Id DESC LIMIT 1",
                Function(r) New UtilizadorMfaExcecao With {
                    .DataExpiracao = CDate(r("DataExpiracao")),
                    .Motivo = CStr(r("Motivo")),
                    .ConcedidoPor = TryCast(r("ConcedidoPor"), String),
                    .DeletedOn = MfaDatabase.Nullable(Of DateTime)(r("DeletedOn"))
                }, idUtilizador).FirstOrDefault()
        End Function

        Public Shared Sub ConcederExcecao(idUtilizador As Integer, dataExpiracao As DateTime, motivo As String, concedidoPor As String, userExec As String)
            MfaDatabase.Execute("INSERT INTO UtilizadorMfaExcecao (FK_Utilizador, DataExpiracao, Motivo, ConcedidoPor) VALUES (@p0, @p1, @p2, @p3)",
                                idUtilizador, dataExpiracao, motivo, concedidoPor)
            MfaLogService.LogEvent(idUtilizador, "ExcecaoConcedida", True, Nothing, Nothing,
                                   $"Até {dataExpiracao:dd/MM/yyyy HH:mm}: {motivo} – {userExec}")
        End Sub

        ''' <summary>
        ''' Revokes the user's exceptions that are still in force.
        ''' </summary>
        Public Shared Sub RevogarExcecao(idUtilizador As Integer, userExec As String)
            MfaDatabase.Execute("UPDATE UtilizadorMfaExcecao SET DeletedOn = @p1 WHERE FK_Utilizador = @p0 AND DeletedOn IS NULL",
                                idUtilizador, DateTime.Now)
            MfaLogService.LogEvent(idUtilizador, "ExcecaoRevogada", True, Nothing, Nothing, userExec)
        End Sub

    End Class

End Namespace
