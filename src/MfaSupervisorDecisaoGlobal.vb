' Asks whether MFA should be mandatory for every user of one profile and records the answer. The
' constructor checks its arguments, builds the controls, stores the context and fills in the
' titles from the profile name. Either button passes its choice to RegistarDecisao. That method
' saves the flag, writes a log entry, closes the form and then runs the callback. If any of these
' steps throws, a warning is shown and the form stays open.
Imports Gizmox.WebGUI.Forms

Public Class MfaSupervisorDecisaoGlobal

    Private ReadOnly _idPerfil As Integer
    Private ReadOnly _idAplicacao As Integer
    Private ReadOnly _idUtilizador As Integer
    Private ReadOnly _userNameLog As String
    Private ReadOnly _userIp As String
    Private ReadOnly _onDecisaoTomada As Action
    Private ReadOnly _nomePerfil As String

    ''' <summary>
    ''' The checks run before InitializeComponent, so a zero or negative profile or user id, or a
    ''' missing callback, throws before any control is built; idAplicacao is not checked.
    ''' </summary>
    Public Sub New(idPerfilSupervisor As Integer, idAplicacao As Integer, idUtilizador As Integer, userNameLog As String, userIp As String, onDecisaoTomada As Action, Optional nomePerfil As String = "Supervisores")
        MyBase.New()

        ' VALIDAÇÃO DE PARÂMETROS CRÍTICOS
        If idPerfilSupervisor <= 0 Then
            Throw New ArgumentException("ID do perfil inválido", NameOf(idPerfilSupervisor))
        End If
        If idUtilizador <= 0 Then
            Throw New ArgumentException("ID do utilizador inválido", NameOf(idUtilizador))
        End If
        If onDecisaoTomada Is Nothing Then
            Throw New ArgumentNullException(NameOf(onDecisaoTomada), "onDecisaoTomada callback é obrigatório")
        End If

        ' Chamar InitializeComponent() ANTES de aceder aos controles
        InitializeComponent()

        Me._idPerfil = idPerfilSupervisor
        Me._idAplicacao = idAplicacao
        Me._idUtilizador = idUtilizador
        Me._userNameLog = userNameLog
        Me._userIp = userIp
        Me._onDecisaoTomada = onDecisaoTomada
        ' Nothing, empty or blank names fall back to "Supervisores", so the ToLower calls below
        ' always have a string to work on.
        Me._nomePerfil = If(String.IsNullOrWhiteSpace(nomePerfil), "Supervisores", nomePerfil)

        ' Atualizar título e mensagem dinamicamente
        Me.Text = $"Configuração de MFA – {_nomePerfil}"
        Me.lblTitulo.Text = $"🔐 Configuração de MFA para {_nomePerfil}"
        Me.lblMensagem.Text = "Deseja ativar a obrigatoriedade de utilizar MFA para" & vbCrLf &
                             $"todos os {_nomePerfil.ToLower()} do Inovar Alunos?"
    End Sub

    Private Sub btnSim_Click(sender As Object, e As EventArgs) Handles btnSim.Click
        RegistarDecisao(True)
    End Sub

    Private Sub btnNao_Click(sender As Object, e As EventArgs) Handles btnNao.Click
        RegistarDecisao(False)
    End Sub

    Private Sub RegistarDecisao(isObrigatorio As Boolean)
        ' The order is save, log, close, callback. If saving fails, the log entry and the callback
        ' are skipped. If logging fails, the flag has already been saved.
        Try
            ' A flag é guardada no Perfil
            InovarServices.GLOBAL_.MFA.MfaConfigService.SetPerfilMfaObrigatorio(_idPerfil, isObrigatorio, _userNameLog, _userIp)

            Dim msgLog As String = If(
                isObrigatorio,
                $"Decisão global: MFA obrigatório ATIVADO para todos os {_nomePerfil.ToLower()} do Inovar Alunos.",
                $"Decisão global: MFA obrigatório REJEITADO para todos os {_nomePerfil.ToLower()} do Inovar Alunos."
            )
            InovarServices.GLOBAL_.MFA.MfaLogService.LogEvent(_idUtilizador, "DecisaoGlobal", True, _userIp, Nothing, msgLog, _idPerfil)

            ' The form is closed before the callback runs, so the caller acts once the dialog is
            ' gone.
            Me.Close()
            _onDecisaoTomada?.Invoke()
        Catch ex As Exception
            MyMsg.W($"Erro ao registar decisão: {ex.Message}", "Erro")
        End Try
    End Sub

End Class
