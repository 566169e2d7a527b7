Imports InovarDal
Imports InovarDal.UtilizadoresOrmModel

Namespace Global.InovarServices.GLOBAL_.MFA

    ''' <summary>
    ''' A profile's id and name as listed for one application.
    ''' </summary>
    Public Class PerfilInfo
        Public Property Id As Integer
        Public Property Nome As String
    End Class

    ''' <summary>
    ''' Which profiles must use MFA.
    ''' </summary>
    Public NotInheritable Class MfaConfigService

        ''' <summary>
        ''' The application's profiles sorted by name; an empty list when it has none.
        ''' </summary>
        Public Shared Function GetAllPerfisDisponiveis(idAplicacao As Integer) As List(Of PerfilInfo)
            Return MfaDatabase.Query("SELECT Id, Nome FROM Tb_Perfil WHERE IdAplicacao = @p0 ORDER BY Nome",
                                     Function(r) New PerfilInfo With {.Id = CInt(r("Id")), .Nome = CStr(r("Nome"))}, idAplicacao)
        End Function

        ''' <summary>
        ''' All stored flags across applications, one per profile that was ever set; a profile never
        ''' set has no entry here.
        ''' </summary>
        Public Shared Function GetAllPerfisConfigurados() As List(Of MfaPerfilObrigatorio)
            Return MfaDatabase.Query("SELECT IdPerfil, IsObrigatorio FROM MfaPerfilObrigatorio",
                                     Function(r) New MfaPerfilObrigatorio With {.IdPerfil = CInt(r("IdPerfil")), .IsObrigatorio = CBool(r("IsObrigatorio"))})
        End Function

        ''' <summary>
        ''' Stores the profile's flag, adding its row the first time.
        ''' </summary>
        Public Shared Sub SetPerfilMfaObrigatorio(idPerfil As Integer, isObrigatorio As Boolean, userNameLog As String, userIp As String)
            ' When the profile already has a row it is replaced whole, so UpdatedBy, UpdatedIp and
            ' UpdatedOn hold the latest change; unlike the other services, nothing is written to
            ' the MFA log.
            MfaDatabase.Execute("INSERT OR REPLACE INTO MfaPerfilObrigatorio (IdPerfil, IsObrigatorio, UpdatedBy, UpdatedIp, UpdatedOn) VALUES (@p0, @p1, @p2, @p3, @p4)",
                                idPerfil, isObrigatorio, userNameLog, userIp, DateTime.Now)
        End Sub

    End Class

End Namespace
