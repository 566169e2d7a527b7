Imports System.Threading
Imports System.Windows.Forms
Imports InovarDal
Imports InovarServices.GLOBAL_.MFA
Imports Xunit

''' <summary>
''' One test a job of shared/JOBS.md, each driving the dialog as a host starts it.
''' </summary>
Public Class JobTests
    Inherits DialogTest

    ''' <summary>
    ''' Reads the secret shown in txtSecretKey and proves enrolment by typing the current TOTP for
    ''' it. The result callback must receive that same secret, the stored record must switch to
    ''' method App, and the cancel counter must stay at zero, so closing after a successful
    ''' validation does not count as a cancel.
    ''' </summary>
    <Fact>
    Public Sub Job01_EnrolWithAnAuthenticatorApp()
        Dim result As MfaSetupResult = Nothing
        Dim cancelado = 0
        Dim setup As New SetupMFA(1, "joana", "joana", Ip, "Security", Sub(r) result = r, Sub() cancelado += 1)
        ' GerarMfaSetup runs before ShowDialog so that the key, the QR image and ProvisioningUri
        ' already exist when the assertions below read them.
        setup.GerarMfaSetup()
        setup.ShowDialog()
        Dim secret = Find(Of TextBox)(setup, "txtSecretKey").Text
        Assert.NotNull(Find(Of PictureBox)(setup, "pictureBoxQR").Image)
        ' StartsWith rather than Equal allows further query parameters after issuer; the issuer
        ' label is the fifth constructor argument.
        Assert.StartsWith($"otpauth://totp/Security:joana?secret={secret}&issuer=Security", setup.ProvisioningUri)

        ' TypeKeys goes through the box's own key handling, so the code has to pass digit
        ' filtering and MaxLength as keyboard input would; stepsAgo 0 gives the code for the
        ' current 30-second window.
        TypeKeys(setup, "txtCodigoValidacao", Totp(secret))
        Click(setup, "btnValidarCodigo")

        Assert.Equal(secret, result.SecretKey)
        Dim info = MfaDataService.GetMfaInfo(1)
        Assert.Equal({"App", secret}, {info.Method, info.SecretKey})
        Assert.False(setup.Visible)
        Assert.Equal(0, cancelado)
    End Sub

    <Fact>
    Public Sub Job02_CopyTheSecretKey()
        ' The result is ignored and no cancel callback is passed, since only the copy button is
        ' under test.
        Dim setup As New SetupMFA(1, "joana", "joana", Ip, "Security", Sub(r) Return)
        setup.GerarMfaSetup()
        setup.ShowDialog()

        Click(setup, "btnCopiarSecretKey")

        ' Clipboard.GetText reads the real system clipboard, so tests that touch it must not run
        ' in parallel, which the assembly attribute in DialogTest prevents.
        Assert.Equal(setup.SecretKey, Clipboard.GetText())
        ' Single() also proves that copying opened exactly one message box.
        Assert.StartsWith("✅ Secret Key copiada com sucesso!", Messages().Single())
    End Sub

    <Fact>
    Public Sub Job03_EnrolByEmail()
        Dim result As MfaSetupResult = Nothing
        Dim setup As New SetupMFA(1, "joana", "joana", Ip, "Security", Sub(r) result = r)
        ' GerarMfaSetup is not called, so the e-mail path works without a generated app key.
        setup.ShowDialog()
        Find(Of RadioButton)(setup, "rbEmail").Checked = True

        Click(setup, "btnEnviarCodigoEmail")
        ' Emails holds each (recipient, subject, body) triple handed to OnSendEmail; index 0 is
        ' the recipient, here user 1's stored address.
        Assert.Equal("joana.silva@example.com", Emails.Single()(0))
        ' The status label masks the local part, keeping its first and last letters, so joana
        ' becomes j***a.
        Assert.Contains("j***a@example.com", Find(Of Label)(setup, "lblEmailStatus").Text)
        ' EmailCode takes the six digits that the body wraps between > and <.
        TypeKeys(setup, "txtCodigoValidacao", EmailCode(Emails.Single()))
        Click(setup, "btnValidarCodigo")

        ' Enrolling by e-mail yields an empty SecretKey in the result rather than Nothing.
        Assert.Equal("", result.SecretKey)
        Assert.Equal("Email", MfaDataService.GetMfaInfo(1).Method)
        Assert.False(setup.Visible)
    End Sub

    <Fact>
    Public Sub Job04_ValidateALoginCode()
        ' The secret comes from MfaService, so it has the real format, and it is stored as an App
        ' method before the form opens.
        Dim secret = New MfaService().GenerateMfaSetup("joana", "Security").SecretKey
        MfaDataService.SaveSecretKey(1, secret, "joana", Ip, "App")
        Dim validado = 0
        Dim form As New ValidateOTC(1, "joana", secret, Ip, Sub() validado += 1, "xunit") With {.MfaLogService = New MfaLogService()}
        form.ShowDialog()

        ' Entering the wrong code first makes one failed Login row exist before the successful
        ' one.
        TypeKeys(form, "txtCodigo", WrongCode(Totp(secret)))
        ' PressEnter raises OnKeyDown with Enter, which is the keyboard route to validation
        ' instead of the button.
        PressEnter(form, "txtCodigo")
        Assert.StartsWith("❌ Código inválido!", Messages().Single())
        Assert.Equal(0, validado)
        TypeKeys(form, "txtCodigo", Totp(secret))
        PressEnter(form, "txtCodigo")

        Assert.Equal(1, validado)
        Assert.False(form.Visible)
        Dim logins = MfaLogService.GetRecentLogs(1, 10, False).Where(Function(l) l.EventType = "Login")
        ' Logs come back newest first, so {True, False} means the success followed the earlier
        ' failure, and First() is the successful attempt whose IP is checked.
        Assert.Equal({True, False}, logins.Select(Function(l) l.Success))
        Assert.Equal(Ip, logins.First().IpAddress)
        Assert.NotNull(MfaDataService.GetMfaInfo(1).LastUsedAt)
    End Sub

    <Fact>
    Public Sub Job05_ManageOnesOwnMfa()
        ' The key is saved directly and one failed login is logged, so the form has an active App
        ' record and two log rows to show.
        MfaDataService.SaveSecretKey(1, "JBFHX9CSUMMI2IFV", "joana", Ip, "App")
        MfaLogService.LogLoginAttempt(1, False, Ip, Nothing)
        Dim manage As New ManageMFA(1, "joana", "joana", Ip, True, False)
        manage.ShowDialog()

        Assert.Equal("MFA Ativado", Find(Of Label)(manage, "lblStatusText").Text)
        ' The expected text formats ActivatedAt with the same dd/MM/yyyy HH:mm pattern as the
        ' label, so it matches whatever minute the test runs.
        Assert.Equal($"Ativado em: {MfaDataService.GetMfaInfo(1).ActivatedAt:dd/MM/yyyy HH:mm}", Find(Of Label)(manage, "lblActivatedAt").Text)
        ' A failed login leaves LastUsedAt empty, so the never-used text is shown.
        Assert.Equal("Último uso: (nunca utilizado)", Find(Of Label)(manage, "lblLastUsed").Text)
        Dim logs = Find(Of ListBox)(manage, "lstLogs").Items.Cast(Of String)().ToList()
        ' Newest first: the failure logged after activation is at index 0, and activation, with
        ' the acting login in parentheses, is at index 1.
        Assert.EndsWith("Login - Falha", logs(0))
        Assert.EndsWith("AtivacaoApp - Sucesso (joana)", logs(1))
        Assert.Equal("⚠️ 1 tentativa(s) falhada(s) na última hora", Find(Of Label)(manage, "lblAlertaSeguranca").Text)

        Click(manage, "btnDesativar")
        ' Disabling asks a Sim/Não question; the record is removed and the label refreshed only
        ' after Answer(True) confirms it.
        Answer(True)
        Assert.False(MfaDataService.HasMfaEnabled(1))
        Assert.Equal("MFA Desativado", Find(Of Label)(manage, "lblStatusText").Text)

        Click(manage, "btnAtivar")
        ' Activating from the management form opens a SetupMFA; validating there must refresh the
        ' status label of the still-open management form.
        Dim setup = Application.OpenForms.OfType(Of SetupMFA)().Single()
        TypeKeys(setup, "txtCodigoValidacao", Totp(setup.SecretKey))
        Click(setup, "btnValidarCodigo")
        Assert.Equal("MFA Ativado", Find(Of Label)(manage, "lblStatusText").Text)

        MfaLogService.LogLoginAttempt(1, True, Ip, Nothing)
        ' A login logged after the form loaded appears only once btnAtualizar reloads the list.
        Click(manage, "btnAtualizar")
        Assert.EndsWith("Login - Sucesso", Find(Of ListBox)(manage, "lstLogs").Items(0).ToString())
    End Sub

    <Fact>
    Public Sub Job06_AdminOnAUsersMfa()
        ' User 1 starts on the Email method so that the administrator has an active MFA to disable
        ' at the end.
        MfaDataService.SaveEmailMethod(1, "joana", Ip)
        ' With admin as the acting login and the flags False, True, the form shows the exception
        ' controls.
        Dim admin As New ManageMFA(1, "joana", "admin", Ip, False, True)
        admin.ShowDialog()

        ' Seven days lies inside the allowed window, which must be in the future and no more than
        ' 30 days away.
        Find(Of DateTimePicker)(admin, "dtpExcecaoExpiracao").Value = DateTime.Now.AddDays(7)
        Find(Of TextBox)(admin, "txtExcecaoMotivo").Text = "Telemóvel avariado"
        Click(admin, "btnConcederExcecao")
        Answer(True)
        Dim excecao = MfaExcecaoService.ObterExcecao(1)
        Assert.Equal({"Telemóvel avariado", "admin"}, {excecao.Motivo, excecao.ConcedidoPor})
        Assert.StartsWith($"✅ Exceção ativa até {excecao.DataExpiracao:dd/MM/yyyy HH:mm}", Find(Of Label)(admin, "lblExcecaoEstado").Text)

        Click(admin, "btnRevogarExcecao")
        Answer(True)
        ' Revoking keeps the record and fills DeletedOn, so ObterExcecao still returns it.
        Assert.NotNull(MfaExcecaoService.ObterExcecao(1).DeletedOn)
        Assert.Equal("Sem exceção ativa", Find(Of Label)(admin, "lblExcecaoEstado").Text)

        Click(admin, "btnDesativar")
        Answer(True)
        Assert.False(MfaDataService.HasMfaEnabled(1))
        ' The three newest events come back newest first, which is the reverse of the order the
        ' actions were taken.
        Assert.Equal({"Desativacao", "ExcecaoRevogada", "ExcecaoConcedida"},
                     MfaLogService.GetRecentLogs(1, 3, False).Select(Function(l) l.EventType))
    End Sub

    <Fact>
    Public Sub Job07_ExceptionNoticeAtLogin()
        ' A fixed future expiry makes the label exact: 2 January 2030, 03:04, renders as
        ' 02/01/2030 03:04.
        MfaExcecaoService.ConcederExcecao(1, New DateTime(2030, 1, 2, 3, 4, 0), "Telemóvel avariado", "admin", "admin | " & Ip)
        Dim confirmado = 0
        Dim aviso As New MfaExcecaoAviso(MfaExcecaoService.ObterExcecao(1), Sub() confirmado += 1)
        aviso.ShowDialog()
        Assert.Equal("⏱  Válida até: 02/01/2030 03:04", Find(Of Label)(aviso, "lblDetalheExpiracao").Text)
        Assert.Equal("📋  Motivo: Telemóvel avariado", Find(Of Label)(aviso, "lblDetalheMotivo").Text)

        Click(aviso, "btnTomeiConhecimento")
        ' Confirming starts a ten-second countdown instead of calling back at once.
        Assert.Equal("A entrar em 10 segundos...", Find(Of Label)(aviso, "lblCountdown").Text)
        Dim clock = Stopwatch.StartNew()
        ' DoEvents pumps the message queue so the form's timer can tick; the loop polls every 20
        ' ms and gives up after 15 seconds, so a broken countdown fails instead of hanging.
        While confirmado = 0 AndAlso clock.Elapsed.TotalSeconds < 15
            Application.DoEvents()
            Thread.Sleep(20)
        End While

        Assert.Equal(1, confirmado)
        ' The 9 to 12 second range brackets the announced 10 seconds with slack for timer and
        ' polling jitter.
        Assert.InRange(clock.Elapsed.TotalSeconds, 9, 12)
        Assert.False(aviso.Visible)
    End Sub

    <Fact>
    Public Sub Job08_ProfilesThatMustUseMfa()
        ' Profile 2 (Docentes) is made mandatory beforehand, and one DecisaoGlobal event for user
        ' 2 fills the decision list.
        MfaConfigService.SetPerfilMfaObrigatorio(2, True, "admin", Ip)
        MfaLogService.LogEvent(2, "DecisaoGlobal", True, Ip, Nothing, "Decisão global: sim", 3)
        Dim config As New ConfigMfaPerfis("admin", Ip)
        ' Populate(1) loads only application 1's profiles, so Outro, of application 2, stays out
        ' of the grid.
        config.Populate(1)
        config.ShowDialog()
        Dim grid = Find(Of DataGridView)(config, "dgvPerfis")
        ' linhas is a function so that it reads the grid again after saving; each row renders as
        ' name:flag.
        Dim linhas = Function() grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) $"{r.Cells(0).Value}:{r.Cells(1).Value}")
        Assert.Equal({"Alunos:False", "Docentes:True", "Supervisores:False"}, linhas())
        Assert.Equal("Total: 3 perfis | 1 com MFA obrigatório", Find(Of Label)(config, "lblTotal").Text)

        Find(Of CheckBox)(config, "chkSelecionarTudo").Checked = True
        ' Select-all sets every row, then Docentes is unticked, so saving leaves profiles 1 and 3
        ' mandatory and turns profile 2 off.
        grid.Rows(1).Cells(1).Value = False
        Click(config, "btnGravar")

        ' Ordering by IdPerfil makes the comparison independent of storage order.
        Assert.Equal({"1:True", "2:False", "3:True"},
                     MfaConfigService.GetAllPerfisConfigurados().OrderBy(Function(p) p.IdPerfil).Select(Function(p) $"{p.IdPerfil}:{p.IsObrigatorio}"))
        Assert.Equal({"Alunos:True", "Docentes:False", "Supervisores:True"}, linhas())
        Dim decisao = Find(Of ListBox)(config, "lstDecisaoGlobal").Items.Cast(Of String)().Single()
        Assert.EndsWith($"[admin]  –  Decisão global: sim  [IP: {Ip}]", decisao)
    End Sub

    <Fact>
    Public Sub Job09_SupervisorsGlobalDecision()
        Dim decidido = 0
        ' Profile 3 is Supervisores in the seed data; decidido counts how often the dialog reports
        ' a decision.
        Dim decisao As New MfaSupervisorDecisaoGlobal(3, 1, 1, "joana", Ip, Sub() decidido += 1, "Supervisores")
        decisao.ShowDialog()

        ' Sim makes profile 3 mandatory and logs a successful global decision for user 1 that
        ' notes activation for all supervisors.
        Click(decisao, "btnSim")

        Assert.True(MfaConfigService.GetAllPerfisConfigurados().Single(Function(p) p.IdPerfil = 3).IsObrigatorio)
        Dim log = MfaLogService.GetLogsDecisaoGlobal().Single()
        Assert.Equal((1, True, Ip), (log.FK_Utilizador, log.Success, log.IpAddress))
        Assert.Contains("ATIVADO para todos os supervisores", log.Notes)
        Assert.Equal(1, decidido)
        Assert.False(decisao.Visible)
    End Sub

    <Fact>
    Public Sub Job10_MessageBoxes()
        Dim fechada = 0
        MyMsg.W("Olá", "Título", Sub() fechada += 1)
        Dim box = Application.OpenForms.OfType(Of MyOwnMessageBox)().Single()
        ' The form's Text is the title, and Messages reads the body from lblMsg.
        Assert.Equal(("Título", "Olá"), (box.Text, Messages().Single()))
        Click(box, "btnOK")
        Assert.Equal(1, fechada)
        ' OK closes the box, so no message box stays open.
        Assert.Empty(Messages())

        Dim sim = 0, nao = 0
        MyMsg.YN("Continuar?", "Pergunta", Sub() sim += 1, Sub() nao += 1)
        Answer(True)
        Assert.Equal((1, 0), (sim, nao))
        ' Answering closes the question box.
        Assert.Empty(Application.OpenForms.OfType(Of MyYesOrNoMessageBox)())

        ' Two questions open at once: the first one's Sim runs its own action with its own parameter.
        Dim respostas As New List(Of String)
        MyMsg.YN("Primeira?", Sub(p) respostas.Add($"sim {p}"), "A", Sub(p) respostas.Add($"não {p}"), "A")
        MyMsg.YN("Segunda?", Sub(p) respostas.Add($"só sim {p}"), "B")
        ' First() is the older of the two questions; respostas must hold only its own Sim action
        ' with its own parameter, A.
        Click(Application.OpenForms.OfType(Of MyYesOrNoMessageBox)().First(), "BtSim")
        Assert.Equal({"sim A"}, respostas)
    End Sub

End Class
