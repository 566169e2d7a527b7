Imports System.Windows.Forms
Imports InovarDal
Imports InovarMais.Utilizadores.Utilizadores
Imports InovarServices.GLOBAL_.MFA
Imports MfaGUILibrary

''' <summary>
''' Does the host's part: a sample database, the e-mail callback, and each dialog started as the
''' program starts it. Callbacks and e-mails are written to standard output.
''' </summary>
Module Program

    ''' <summary>
    ''' The words accepted as the first argument, each matched by a Case in CriarDialogo, printed as
    ''' the usage line when none matches.
    ''' </summary>
    Private Const Palavras As String = "setup | validate | manage | admin | aviso | config | decisao"
    ''' <summary>
    ''' A fixed loopback address handed to every dialog as the user's IP, the value the MFA services
    ''' pass on to the log.
    ''' </summary>
    Private Const UserIp As String = "127.0.0.1"

    Sub Main(args As String())
        ' MFA_DB overrides the file name when set; it must be assigned before Semear, since
        ' MfaDatabase opens whatever file FilePath names at each call.
        MfaDatabase.FilePath = If(Environment.GetEnvironmentVariable("MFA_DB"), "example.db")
        Semear()
        ' The callback prints recipient, subject and body instead of sending mail and returns
        ' Nothing.
        MfaCallBacks.OnSendEmail = Function(para, assunto, corpo)
                                       Console.WriteLine($"E-mail para {para}: {assunto}{vbLf}{corpo}")
                                       Return Nothing
                                   End Function

        ' With no argument the empty string matches no Case, so CriarDialogo returns Nothing and
        ' the usage line is printed.
        Dim form = CriarDialogo(If(args.Length > 0, args(0), ""))
        If form Is Nothing Then
            Console.WriteLine("Uso: Example " & Palavras)
            Return
        End If
        Application.Run(form)
    End Sub

    ''' <summary>
    ''' One user and the profiles of application 1, when the tables are empty.
    ''' </summary>
    Private Sub Semear()
        ' Each table is seeded only while empty, so running again against the same file adds no
        ' duplicate user or profiles.
        If CLng(MfaDatabase.Scalar("SELECT COUNT(*) FROM Tb_Utilizador")) = 0 Then
            ' Id is fixed at 1; login and e-mail are bound to @p0 and @p1 in the order given.
            MfaDatabase.Execute("INSERT INTO Tb_Utilizador (Id, Login, Email) VALUES (1, @p0, @p1)", "joana", "joana.silva@example.com")
        End If
        If CLng(MfaDatabase.Scalar("SELECT COUNT(*) FROM Tb_Perfil")) = 0 Then
            ' The "decisao" case later looks up "Supervisores" by name, so it relies on this seed
            ' row.
            For Each nome In {"Administrativos", "Alunos", "Docentes", "Supervisores"}
                MfaDatabase.Execute("INSERT INTO Tb_Perfil (IdAplicacao, Nome) VALUES (1, @p0)", nome)
            Next
        End If
    End Sub

    Private Function CriarDialogo(palavra As String) As Form
        ' Every dialog works on this one user and relies on Semear having inserted this login;
        ' GetUser returns Nothing otherwise.
        Dim user = InovarMembership.GetUser("joana")
        Select Case palavra
            Case "setup"
                Dim setup As New SetupMFA(user.Id, user.Login, user.Login, UserIp, "Exemplo",
                                          Sub(r) Console.WriteLine($"onCodigoValidado: {r.SecretKey}"),
                                          Sub() Console.WriteLine("onCancelado"))
                setup.GerarMfaSetup(8)
                Return setup
            Case "validate"
                Dim info = MfaDataService.GetMfaInfo(user.Id)
                ' An e-mail user has no stored secret and a user with no MFA row has no info, so
                ' both get ""; only the App method passes its stored secret.
                Dim secret = If(info Is Nothing OrElse info.Method = "Email", "", info.SecretKey)
                Return New ValidateOTC(user.Id, user.Login, secret, UserIp,
                                       Sub() Console.WriteLine("onCodigoValidado"), "Example",
                                       Sub() Console.WriteLine("onBypass")) With {.MfaLogService = New MfaLogService()}
            ' "manage" and "admin" open the same user, differing in the third argument and in the
            ' two flags, which are swapped.
            Case "manage"
                Return New ManageMFA(user.Id, user.Login, user.Login, UserIp, True, False)
            Case "admin"
                Return New ManageMFA(user.Id, user.Login, "admin", UserIp, False, True)
            Case "aviso"
                ' ObterExcecao gives the latest exception even if revoked or expired, or Nothing
                ' when none was ever granted, and it is passed on unchanged.
                Return New MfaExcecaoAviso(MfaExcecaoService.ObterExcecao(user.Id), Sub() Console.WriteLine("onConfirmado"))
            Case "config"
                Dim config As New ConfigMfaPerfis("admin", UserIp)
                ' Application 1 is the one whose profiles Semear seeded.
                config.Populate(1)
                Return config
            Case "decisao"
                ' The list is sorted by name, and First throws when no profile has that name.
                Dim perfil = MfaConfigService.GetAllPerfisDisponiveis(1).First(Function(p) p.Nome = "Supervisores")
                Return New MfaSupervisorDecisaoGlobal(perfil.Id, 1, user.Id, user.Login, UserIp,
                                                      Sub() Console.WriteLine("onDecisaoTomada"), perfil.Nome)
        End Select
        ' Reached for any unmatched word, the empty string included.
        Return Nothing
    End Function

End Module
