Imports InovarDal
Imports InovarDal.UtilizadoresOrmModel

Namespace Global.InovarServices.GLOBAL_.MFA

    ''' <summary>
    ''' The MFA activity log: login attempts, setup changes, exceptions and global decisions.
    ''' </summary>
    Public Class MfaLogService

        ''' <summary>
        ''' The columns ReadLog reads, shared by both log queries so the SELECT and the reader stay
        ''' in step; UserAgent and FK_Perfil are written but not read back.
        ''' </summary>
        Private Const LogColumns As String = "FK_Utilizador, LogDate, EventType, Success, IpAddress, Notes"

        Public Shared Sub LogEvent(idUtilizador As Integer, eventType As String, success As Boolean, ipAddress As String,
                                   userAgent As String, notes As String, Optional idPerfil As Integer? = Nothing)
            MfaDatabase.Execute("INSERT INTO UtilizadorMfaLog (FK_Utilizador, LogDate, EventType, Success, IpAddress, UserAgent, Notes, FK_Perfil) " &
                                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                                idUtilizador, DateTime.Now, eventType, success, ipAddress, userAgent, notes, idPerfil)
        End Sub

        ''' <summary>
        ''' Logs a login; a successful one is also the user's last use of MFA.
        ''' </summary>
        Public Shared Sub LogLoginAttempt(idUtilizador As Integer, success As Boolean, ipAddress As String, userAgent As String)
            ' The entry is written first; only a success also stamps LastUsedAt, and a user with
            ' no UtilizadorMfa row is left unchanged by that update.
            LogEvent(idUtilizador, "Login", success, ipAddress, userAgent, Nothing)
            If success Then
                MfaDatabase.Execute("UPDATE UtilizadorMfa SET LastUsedAt = @p1 WHERE FK_Utilizador = @p0", idUtilizador, DateTime.Now)
            End If
        End Sub

        ''' <summary>
        ''' The user's latest entries, newest first, at most count of them.
        ''' </summary>
        Public Shared Function GetRecentLogs(idUtilizador As Integer, count As Integer, onlyFailures As Boolean) As List(Of UtilizadorMfaLog)
            ' @p1 is onlyFailures: when False, @p1 = 0 holds and every row passes, and when True
            ' only failures do; equal dates are ordered by Id, so count 5 with onlyFailures True
            ' gives the five newest failures.
            Return MfaDatabase.Query($"SELECT {LogColumns} FROM UtilizadorMfaLog WHERE FK_Utilizador = @p0 AND (@p1 = 0 OR Success = 0) " &
                                     "ORDER BY LogDate DESC, Id DESC LIMIT @p2", AddressOf ReadLog, idUtilizador, onlyFailures, count)
        End Function

        ''' <summary>
        ''' The user's failed attempts within the last given hours.
        ''' </summary>
        Public Shared Function CountRecentFailures(idUtilizador As Integer, hours As Integer) As Integer
            ' The cut-off is local time minus hours, so hours 24 at 10:00 counts failures since
            ' 10:00 the day before, of any event type.
            Return CInt(MfaDatabase.Scalar("SELECT COUNT(*) FROM UtilizadorMfaLog WHERE FK_Utilizador = @p0 AND Success = 0 AND LogDate >= @p1",
                                           idUtilizador, DateTime.Now.AddHours(-hours)))
        End Function

        Public Shared Function GetLogsDecisaoGlobal() As List(Of UtilizadorMfaLog)
            ' Every user's global decisions, newest first, with no parameters.
            Return MfaDatabase.Query($"SELECT {LogColumns} FROM UtilizadorMfaLog WHERE EventType = 'DecisaoGlobal' ORDER BY LogDate DESC, Id DESC",
                                     AddressOf ReadLog)
        End Function

        ''' <summary>
        ''' The login of each of the given users that exists.
        ''' </summary>
        Public Shared Function GetLoginsUtilizadores(idsUtilizador As List(Of Integer)) As Dictionary(Of Integer, String)
            ' Duplicates are dropped so each id gets one parameter, and the ids are boxed to fill
            ' the Object ParamArray.
            Dim ids = idsUtilizador.Distinct().Cast(Of Object)().ToArray()
            ' The index gives each id its own name, so ids {3, 7, 3} become {3, 7} and "@p0, @p1".
            Dim parametros = String.Join(", ", ids.Select(Function(id, i) "@p" & i))
            ' An id with no user has no row and so is absent from the dictionary.
            Return MfaDatabase.Query($"SELECT Id, Login FROM Tb_Utilizador WHERE Id IN ({parametros})",
                                     Function(r) New KeyValuePair(Of Integer, String)(CInt(r("Id")), CStr(r("Login"))), ids) _
                              .ToDictionary(Function(p) p.Key, Function(p) p.Value)
        End Function

        ''' <summary>
        ''' Reads a row selected with LogColumns; a NULL IpAddress or Notes becomes Nothing through
        ''' TryCast.
        ''' </summary>
        Private Shared Function ReadLog(r As IDataRecord) As UtilizadorMfaLog
            Return New UtilizadorMfaLog With {
                .FK_Utilizador = CInt(r("FK_Utilizador")),
                .LogDate = CDate(r("LogDate")),
                .EventType = CStr(r("EventType")),
                .Success = CBool(r("Success")),
                .IpAddress = TryCast(r("IpAddress"), String),
                .Notes = TryCast(r("Notes"), String)
            }
        End Function

    End Class

End Namespace
