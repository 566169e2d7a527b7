Imports System.Reflection
Imports System.Windows.Forms
Imports Gizmox.WebGUI.Common.Interfaces
Imports InovarDal
Imports InovarServices.GLOBAL_.MFA
Imports Xunit

''' <summary>
''' The rules, refusals and error paths that the jobs rest on.
''' </summary>
Public Class RuleTests
    Inherits DialogTest

    ''' <summary>
    ''' Opens a setup dialog with its key already generated; a non-Nothing email goes to the
    ''' constructor and is used instead of the stored address, as SetupMFA_EmailSending shows.
    ''' </summary>
    Private Shared Function NewSetup(Optional idUtilizador As Integer = 1, Optional login As String = "joana",
                                     Optional onCancelado As Action = Nothing, Optional email As String = Nothing) As SetupMFA
        Dim setup As New SetupMFA(idUtilizador, login, login, Ip, "Security", Sub(r) Return, onCancelado, email)
        setup.GerarMfaSetup()
        setup.ShowDialog()
        Return setup
    End Function

    Private Function NewValidate(secret As String, Optional idUtilizador As Integer = 1, Optional onBypass As Action = Nothing) As ValidateOTC
        ' Each success increments the instance field Validados, which starts at zero in every test
        ' because xUnit builds a new class instance per test.
        Dim form As New ValidateOTC(idUtilizador, "joana", secret, Ip, Sub() Validados += 1, Nothing, onBypass) With {.MfaLogService = New MfaLogService()}
        form.ShowDialog()
        Return form
    End Function

    Private Validados As Integer

    ''' <summary>
    ''' Returns the success flags of user 1's Login events among the ten newest log rows, newest
    ''' first.
    ''' </summary>
    Private Shared Function Logins() As IEnumerable(Of Boolean)
        Return MfaLogService.GetRecentLogs(1, 10, False).Where(Function(l) l.EventType = "Login").Select(Function(l) l.Success)
    End Function

    <Fact>
    Public Sub Totp_AcceptsOneStepEitherSideOnly()
        Dim service As New MfaService()
        Dim secret = service.GenerateMfaSetup("joana", "Security").SecretKey
        ' A generated key is 32 Base32 characters (A–Z and 2–7), which is 32 × 5 = 160 bits.
        Assert.Matches("^[A-Z2-7]{32}$", secret)
        ' stepsAgo 1 is the previous 30-second window and -1 the next; both pass, while two
        ' windows back is refused, so drift is tolerated by exactly one step either way.
        Assert.True(service.VerifyMfaCode(secret, Totp(secret, 1), 30))
        Assert.True(service.VerifyMfaCode(secret, Totp(secret, -1), 30))
        Assert.False(service.VerifyMfaCode(secret, Totp(secret, 2), 30))
        Assert.Matches("^\d{6}$", service.GenerateEmailCode())
    End Sub

    <Fact>
    Public Sub SetupMFA_RefusesShortWrongAndNonDigitCodes()
        Dim setup = NewSetup()
        ' Key handling drops the letter and the space, so "12a3 " leaves 123.
        TypeKeys(setup, "txtCodigoValidacao", "12a3 ")
        Assert.Equal("123", Find(Of TextBox)(setup, "txtCodigoValidacao").Text)
        Click(setup, "btnValidarCodigo")
        Assert.Equal("O código deve ter 6 dígitos!", Messages().Last())

        ' Setting Text directly bypasses key filtering; WrongCode guarantees six digits that
        ' differ from the current code.
        Find(Of TextBox)(setup, "txtCodigoValidacao").Text = WrongCode(Totp(setup.SecretKey))
        Click(setup, "btnValidarCodigo")
        Assert.StartsWith("❌ Código MFA inválido!", Messages().Last())
        ' A wrong code clears the box, saves nothing and leaves the dialog open for another try.
        Assert.Equal("", Find(Of TextBox)(setup, "txtCodigoValidacao").Text)
        Assert.False(MfaDataService.HasMfaEnabled(1))
        Assert.True(setup.Visible)
    End Sub

    <Fact>
    Public Sub SetupMFA_ClosingWithoutValidatingCancels()
        Dim cancelado = 0
        ' Closing without validating must run the cancel callback exactly once.
        NewSetup(onCancelado:=Sub() cancelado += 1).Close()
        Assert.Equal(1, cancelado)
    End Sub

    ''' <summary>
    ''' Minimal IEvent carrying only a type string, which is enough to feed the clipboard helper's
    ''' event handler.
    ''' </summary>
    Private Class BrowserEvent
        Implements IEvent
        Public Property Type As String Implements IEvent.Type
    End Class

    <Fact>
    Public Sub SetupMFA_RefusedCopyShowsTheKeyToCopyByHand()
        Dim setup = NewSetup()
        Dim helper = setup.Controls.OfType(Of CopyToClipboardControl)().Single()
        ' FireEvent is non-public, so it is reached by reflection and given the copy-failure event
        ' type.
        GetType(CopyToClipboardControl).GetMethod("FireEvent", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(helper, {New BrowserEvent With {.Type = "copyToClipboardResultFailed"}})
        ' On a failed copy, the message ends with the key itself so it can be copied by hand.
        Assert.EndsWith("Secret Key: " & setup.SecretKey, Messages().Single())
    End Sub

    <Fact>
    Public Sub SetupMFA_EmailRefusesUnsentWrongAndExpiredCodes()
        Dim setup = NewSetup()
        Find(Of RadioButton)(setup, "rbEmail").Checked = True
        TypeKeys(setup, "txtCodigoValidacao", "123456")
        Click(setup, "btnValidarCodigo")
        ' Validating before any code has been sent is refused with a hint to send first.
        Assert.Equal("Envie primeiro o código para o seu e-mail.", Messages().Last())

        Click(setup, "btnEnviarCodigoEmail")
        Dim code = EmailCode(Emails.Single())
        ' A wrong code is refused, while the sent code stays valid for the expiry check that
        ' follows.
        Find(Of TextBox)(setup, "txtCodigoValidacao").Text = WrongCode(code)
        Click(setup, "btnValidarCodigo")
        Assert.StartsWith("❌ Código inválido!", Messages().Last())

        ' The private _emailCodeExpiry is set one second in the past by reflection, so the correct
        ' code now fails only because it has expired.
        GetType(SetupMFA).GetField("_emailCodeExpiry", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(setup, DateTime.Now.AddSeconds(-1))
        TypeKeys(setup, "txtCodigoValidacao", code)
        Click(setup, "btnValidarCodigo")
        Assert.Equal("O código expirou. Por favor envie um novo código.", Messages().Last())
        Assert.False(MfaDataService.HasMfaEnabled(1))
    End Sub

    <Fact>
    Public Sub SetupMFA_EmailSending()
        Dim setup = NewSetup(email:="ab@example.pt")
        Find(Of RadioButton)(setup, "rbEmail").Checked = True
        Dim status = Find(Of Label)(setup, "lblEmailStatus")
        Click(setup, "btnEnviarCodigoEmail")
        Assert.Equal(("ab@example.pt", "✉️ Código enviado para **@example.pt. Válido por 10 min."), (Emails.Single()(0), status.Text))

        ' Returning a non-Nothing string from OnSendEmail is treated as a failed send, and the
        ' status label reports the error.
        MfaCallBacks.OnSendEmail = Function(para, assunto, corpo)
                                       Emails.Add({para, assunto, corpo})
                                       Return "SMTP indisponível"
                                   End Function
        Click(setup, "btnEnviarCodigoEmail")
        Assert.Equal("❌ Erro ao enviar e-mail. Tente novamente.", status.Text)
        TypeKeys(setup, "txtCodigoValidacao", EmailCode(Emails.Last()))
        Click(setup, "btnValidarCodigo")
        ' The code carried by the failed send's body is not accepted, because a failed send leaves
        ' no active code.
        Assert.Equal("Envie primeiro o código para o seu e-mail.", Messages().Last())

        MfaCallBacks.OnSendEmail = Nothing
        Click(setup, "btnEnviarCodigoEmail")
        ' With no callback set, sending is refused with a not-configured message.
        Assert.Equal("O envio de e-mail não está configurado nesta aplicação.", Messages().Last())

        MfaCallBacks.OnSendEmail = Function(para, assunto, corpo) Nothing
        ' User 2 has no stored e-mail and no override is given, so the send is refused for lack of
        ' an address.
        Dim semEmail = NewSetup(2, "admin")
        Find(Of RadioButton)(semEmail, "rbEmail").Checked = True
        Click(semEmail, "btnEnviarCodigoEmail")
        Assert.Equal("Não foi possível determinar o endereço de e-mail. Contacte o administrador.", Messages().Last())
    End Sub

    <Fact>
    Public Sub ValidateOTC_RefusesEmptyAndShortCodesWithoutLogging()
        Dim form = NewValidate("JBFHX9CSUMMI2IFV")
        Click(form, "btnValidar")
        Assert.Equal("Por favor, introduza o código de 6 dígitos.", Messages().Last())
        TypeKeys(form, "txtCodigo", "12x3")
        Click(form, "btnValidar")
        ' Filtering kept only 123 from "12x3", so the message counts 3 digits, and neither refusal
        ' writes a Login row.
        Assert.Equal("O código deve ter exatamente 6 dígitos." & vbCrLf & "Você introduziu 3 dígito(s).", Messages().Last())
        Assert.Empty(Logins())
    End Sub

    <Fact>
    Public Sub ValidateOTC_EmailCodePassesBesideTheApp()
        ' Although an App secret is stored, the form can still send an e-mail code, and a correct
        ' e-mail code validates and logs a successful Login.
        Dim form = NewValidate("JBFHX9CSUMMI2IFV")
        Click(form, "btnEnviarEmail")
        Assert.Equal("joana.silva@example.com", Emails.Single()(0))
        Assert.Equal("✉️ Código enviado para j***a@example.com. Válido por 10 min.", Find(Of Label)(form, "lblEmailStatus").Text)
        TypeKeys(form, "txtCodigo", EmailCode(Emails.Single()))
        Click(form, "btnValidar")
        Assert.Equal(1, Validados)
        Assert.Equal({True}, Logins())
    End Sub

    <Fact>
    Public Sub ValidateOTC_EmailOnlyModeAllowsThreeTries()
        ' An empty secret leaves only the e-mail route; entering a code before sending one is
        ' refused.
        Dim form = NewValidate("")
        TypeKeys(form, "txtCodigo", "123456")
        Click(form, "btnValidar")
        Assert.Equal("Não existe código de email ativo. Clique em 'Enviar código por email' primeiro.", Messages().Last())

        Click(form, "btnEnviarEmail")
        Dim code = EmailCode(Emails.Single())
        Dim codigo = Find(Of TextBox)(form, "txtCodigo")
        ' Each of the three wrong codes logs a failed Login, and after the third the status label
        ' reports too many tries.
        For tentativa = 1 To 3
            codigo.Text = WrongCode(code)
            Click(form, "btnValidar")
        Next
        Assert.Equal("⚠️ Demasiadas tentativas. Solicite um novo código por email.", Find(Of Label)(form, "lblEmailStatus").Text)
        ' The correct code is now refused as if none were active, so three failures discard the
        ' sent code.
        codigo.Text = code
        Click(form, "btnValidar")
        Assert.StartsWith("Não existe código de email ativo.", Messages().Last())
        Assert.Equal(0, Validados)
        Assert.Equal({False, False, False}, Logins())
    End Sub

    <Fact>
    Public Sub ValidateOTC_EmailSendingFailures()
        ' User 2 has no e-mail, so the send is refused; at this point the form is the only
        ' ValidateOTC open.
        NewValidate("", idUtilizador:=2)
        Click(Application.OpenForms.OfType(Of ValidateOTC)().Single(), "btnEnviarEmail")
        Assert.Equal("Não existe email associado a este utilizador." & vbCrLf & "Contacte o administrador.", Messages().Last())

        Dim form = NewValidate("")
        ' A returned text means the send failed.
        MfaCallBacks.OnSendEmail = Function(para, assunto, corpo) "SMTP indisponível"
        Click(form, "btnEnviarEmail")
        Assert.StartsWith("Não foi possível enviar o email.", Messages().Last())
        MfaCallBacks.OnSendEmail = Nothing
        Click(form, "btnEnviarEmail")
        Assert.Equal("O envio de email não está configurado nesta aplicação.", Messages().Last())
    End Sub

    <Fact>
    Public Sub ValidateOTC_BypassOnlyWithItsCallback()
        ' Without an onBypass callback, the bypass button is hidden.
        Assert.False(Find(Of Button)(NewValidate("JBFHX9CSUMMI2IFV"), "btnDocenteBypass").Visible)
        Dim bypass = 0
        Dim form = NewValidate("JBFHX9CSUMMI2IFV", onBypass:=Sub() bypass += 1)
        ' Bypass runs only its own callback, never the validation success callback, and closes the
        ' form.
        Click(form, "btnDocenteBypass")
        Assert.Equal((1, 0), (bypass, Validados))
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Public Sub ManageMFA_ShowsTheTenLatestAndAlertsOnTheLastHoursFailures()
        MfaDataService.SaveSecretKey(1, "JBFHX9CSUMMI2IFV", "joana", Ip, "App")
        ' A failed login dated two hours back is inserted with an explicit LogDate, outside the
        ' one-hour window, so the alert starts empty.
        MfaDatabase.Execute("INSERT INTO UtilizadorMfaLog (FK_Utilizador, LogDate, EventType, Success) VALUES (1, @p0, 'Login', 0)", DateTime.Now.AddHours(-2))
        Dim manage As New ManageMFA(1, "joana", "joana", Ip, True, False)
        manage.ShowDialog()
        Dim alerta = Find(Of Label)(manage, "lblAlertaSeguranca")
        Assert.Equal("", alerta.Text)

        MfaLogService.LogLoginAttempt(1, False, Ip, Nothing)
        Click(manage, "btnAtualizar")
        ' One recent failure gives the orange singular-form alert.
        Assert.Equal(("⚠️ 1 tentativa(s) falhada(s) na última hora", Drawing.Color.Orange), (alerta.Text, alerta.ForeColor))

        ' With three more failures the count is 1 + 3 = 4 inside the hour, which switches to the
        ' red ALERTA text; the two-hour-old failure still does not count.
        For i = 1 To 3
            MfaLogService.LogLoginAttempt(1, False, Ip, Nothing)
        Next
        For i = 1 To 6
            MfaLogService.LogEvent(1, "Evento" & i, True, Ip, Nothing, Nothing)
        Next
        Click(manage, "btnAtualizar")
        Assert.Equal(("⚠️ ALERTA: 4 tentativas falhadas na última hora!", Drawing.Color.Red), (alerta.Text, alerta.ForeColor))
        ' Of the 12 rows, the ten newest are Evento6 down to Evento1 and the four recent failures,
        ' newest first, so activation and the old failure are cut off.
        Dim logs = Find(Of ListBox)(manage, "lstLogs").Items.Cast(Of String)().ToList()
        Assert.Equal(10, logs.Count)
        Assert.EndsWith("Evento6 - Sucesso", logs.First())
        Assert.EndsWith("Login - Falha", logs.Last())
    End Sub

    <Fact>
    Public Sub ManageMFA_ExceptionRefusalsAndStates()
        Dim admin As New ManageMFA(1, "joana", "admin", Ip, False, True)
        admin.ShowDialog()
        Dim expiracao = Find(Of DateTimePicker)(admin, "dtpExcecaoExpiracao")
        Dim motivo = Find(Of TextBox)(admin, "txtExcecaoMotivo")
        Dim estado = Find(Of Label)(admin, "lblExcecaoEstado")

        ' An expiry in the past is refused.
        expiracao.Value = DateTime.Now.AddMinutes(-1)
        motivo.Text = "Viagem"
        Click(admin, "btnConcederExcecao")
        Assert.Equal("A data de expiração tem de ser no futuro.", Messages().Last())
        ' Thirty days plus one minute is refused, so thirty days is the limit.
        expiracao.Value = DateTime.Now.AddDays(30).AddMinutes(1)
        Click(admin, "btnConcederExcecao")
        Assert.Equal("A exceção não pode ter duração superior a 30 dias.", Messages().Last())
        expiracao.Value = DateTime.Now.AddDays(29)
        ' A reason made only of spaces counts as blank and is refused.
        motivo.Text = "  "
        Click(admin, "btnConcederExcecao")
        Assert.Equal("Por favor indique o motivo da exceção.", Messages().Last())
        motivo.Text = "Viagem"
        Click(admin, "btnConcederExcecao")
        ' Answering Não to the confirmation stores nothing.
        Answer(False)
        Assert.Null(MfaExcecaoService.ObterExcecao(1))
        Assert.Equal("Sem exceção ativa", estado.Text)

        ' An exception that expired five minutes ago is stored directly; after refreshing, the
        ' label reports it as expired, granting is enabled and revoking is disabled.
        MfaExcecaoService.ConcederExcecao(1, DateTime.Now.AddMinutes(-5), "Viagem", "admin", "admin | " & Ip)
        Click(admin, "btnAtualizar")
        Assert.StartsWith("⚠️ Exceção expirada em ", estado.Text)
        Assert.Equal((True, False), (Find(Of Button)(admin, "btnConcederExcecao").Enabled, Find(Of Button)(admin, "btnRevogarExcecao").Enabled))
    End Sub

    <Fact>
    Public Sub ManageMFA_OnlyAdminsSeeTheExceptionAndOnlyTheUserActivates()
        Dim user As New ManageMFA(1, "joana", "joana", Ip, True, False)
        user.ShowDialog()
        ' A user viewing their own MFA does not see the exception group.
        Assert.False(Find(Of GroupBox)(user, "grpExcecao").Visible)
        Dim admin As New ManageMFA(1, "joana", "admin", Ip, False, True)
        admin.ShowDialog()
        Assert.True(Find(Of GroupBox)(admin, "grpExcecao").Visible)
        ' In the administrator view, activation for the user is disabled.
        Assert.False(Find(Of Button)(admin, "btnAtivar").Enabled)
    End Sub

    <Fact>
    Public Sub ConfigMfaPerfis_SelectAllBoxFollowsTheEditableRows()
        ' All three application 1 profiles start mandatory, so select-all starts ticked.
        For Each idPerfil In {1, 2, 3}
            MfaConfigService.SetPerfilMfaObrigatorio(idPerfil, True, "admin", Ip)
        Next
        Dim config As New ConfigMfaPerfis("admin", Ip)
        config.Populate(1)
        config.ShowDialog()
        Dim tudo = Find(Of CheckBox)(config, "chkSelecionarTudo")
        Dim grid = Find(Of DataGridView)(config, "dgvPerfis")
        Dim valores = Function() grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells(1).Value))
        Assert.True(tudo.Checked)

        ' Unticking one row unticks select-all and leaves the other rows unchanged.
        grid.Rows(0).Cells(1).Value = False
        Assert.False(tudo.Checked)
        Assert.Equal({False, True, True}, valores())

        ' Ticking or unticking select-all sets every row to match.
        tudo.Checked = True
        Assert.Equal({True, True, True}, valores())
        tudo.Checked = False
        Assert.Equal({False, False, False}, valores())
    End Sub

    <Fact>
    Public Sub MfaSupervisorDecisaoGlobal_NaoStoresTheFlagOff()
        MfaConfigService.SetPerfilMfaObrigatorio(3, True, "admin", Ip)
        Dim decisao As New MfaSupervisorDecisaoGlobal(3, 1, 1, "joana", Ip, Sub() Return, "Supervisores")
        decisao.ShowDialog()
        Click(decisao, "btnNao")
        ' Single() works because profile 3 is the only configured profile; Não stores its flag as
        ' off and logs a decision whose notes contain REJEITADO.
        Assert.False(MfaConfigService.GetAllPerfisConfigurados().Single().IsObrigatorio)
        Assert.Contains("REJEITADO", MfaLogService.GetLogsDecisaoGlobal().Single().Notes)
    End Sub

End Class
