' Looks up one user in Tb_Utilizador, by id or by login, through a shared query helper that maps
' the first matching row to a Utilizador, or gives Nothing when no row matches.
Imports InovarDal
Imports InovarDal.UtilizadoresOrmModel

Namespace Global.InovarMais.Utilizadores.Utilizadores

    ''' <summary>
    ''' The program's users, found by id or by login; Nothing when there is no such user.
    ''' </summary>
    Public NotInheritable Class InovarMembership

        Public Shared Function GetUser(idUtilizador As Integer) As Utilizador
            Return Find("Id = @p0", idUtilizador)
        End Function

        Public Shared Function GetUser(login As String) As Utilizador
            Return Find("Login = @p0", login)
        End Function

        Private Shared Function Find(condition As String, value As Object) As Utilizador
            Return MfaDatabase.Query($"SELECT Id, Login, Email FROM Tb_Utilizador WHERE {condition}",
                Function(r) New Utilizador With {
                    .Id = CInt(r("Id")),
                    .Login = CStr(r("Login")),
                    .Email = TryCast(r("Email"), String)
                }, value).FirstOrDefault()
        End Function

    End Class

End Namespace
