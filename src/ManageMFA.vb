' Shows one user's MFA state, recent MFA activity and, for administrators only, a temporary MFA
' exception, and lets the permitted role change each of them. The constructor checks and stores
' the target user's id, the audit identity (name, IP) and two role flags in read-only fields that
' every handler reads. Load, the refresh button and each successful action call AtualizarStatus,
' AtualizarExcecao and CarregarLogs so the labels and button states follow what the services
' return. Each button handler checks the role flags again, asks for confirmation where needed and
' only then calls MfaDataService or MfaExcecaoService.
Imports Gizmox.WebGUI.Forms
Imports InovarDal.UtilizadoresOrmModel
Imports InovarServices.GLOBAL_.MFA

Public Class ManageMFA
    Inherits InovarMais.Core.Web.FormBase

    ''' <summary>
    ''' Key of the target user passed to every service call; the constructor rejects zero or
    ''' negative values.
    ''' </summary>
    Private ReadOnly _idUtilizador As Integer
    Private ReadOnly _userIdentifier As String
    Private ReadOnly _userNameParalog As String
    Private ReadOnly _userIp As String
    Private ReadOnly _issuer As String
    ''' <summary>
    ''' The two role flags are independent and both may be true; together they decide which buttons
    ''' are enabled and which messages are shown.
    ''' </summary>
    Private ReadOnly _isProprioUtilizador As Boolean
    Private ReadOnly _isAdmin As Boolean

    ''' <summary>
    ''' Construtor do formulário de gestão de MFA
    ''' </summary>
    ''' <param name="idUtilizador">ID do utilizador na tabela Tb_Utilizador</param>
    ''' <param name="userIdentifier">Identificador do utilizador (para auditoria)</param>
    ''' <param name="userNameParalog">Nome do utilizador no Paralog (para auditoria)</param>
    ''' <param name="userIp">IP do utilizador (para auditoria)</param>
    ''' <param name="isProprioUtilizador">Se TRUE, é o próprio utilizador a gerir o seu MFA</param>
    ''' <param name="isAdmin">Se TRUE, é um administrador (pode gerir MFA de qualquer utilizador)</param>
    ''' <param name="issuer">Nome do sistema (usado no QR Code)</param>
    Public Sub New(idUtilizador As Integer,
                   userIdentifier As String,
                   userNameParalog As String,
                   userIp As String,
                   isProprioUtilizador As Boolean,
                   isAdmin As Boolean,
                   Optional issuer As String = "Inovar")
        
        ' Arguments are checked before InitializeComponent, so an invalid id or a blank identifier
        ' throws before any controls are built.
        If idUtilizador <= 0 Then
            Throw New ArgumentException("ID do utilizador inválido", NameOf(idUtilizador))
        End If
        
        If String.IsNullOrWhiteSpace(userIdentifier) Then
            Throw New ArgumentNullException(NameOf(userIdentifier), "UserIdentifier é obrigatório")
        End If

        InitializeComponent()

        ' Read-only fields can only be set here, so the target user and audit identity stay fixed
        ' for the life of the form.
        _idUtilizador = idUtilizador
        _userIdentifier = userIdentifier
        _userNameParalog = userNameParalog
        _userIp = userIp
        _isProprioUtilizador = isProprioUtilizador
        _isAdmin = isAdmin
        _issuer = issuer
    End Sub

    ''' <summary>
    ''' Evento de carregamento do formulário
    ''' </summary>
    Private Sub ManageMFA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ✅ A exceção temporária é exclusiva de administradores
        grpExcecao.Visible = _isAdmin
        ' The default expiry of now plus one day falls inside the window btnConcederExcecao_Click
        ' accepts, which is after now and at most 30 days ahead.
        dtpExcecaoExpiracao.Value = DateTime.Now.AddDays(1)
        AtualizarStatus()
        AtualizarExcecao()
        CarregarLogs()
    End Sub

    ''' <summary>
    ''' Atualiza o estado visual do MFA
    ''' </summary>
    Public Sub AtualizarStatus()
        Try
            ' When MFA is on, activation is disabled and deactivation is offered to an
            ' administrator or the user themself; otherwise only the user themself can activate
            ' it.
            If MfaDataService.HasMfaEnabled(_idUtilizador) Then
                lblStatusIcon.Text = "✅"
                lblStatusIcon.ForeColor = Drawing.Color.Green
                lblStatusText.Text = "MFA Ativado"
                lblStatusText.ForeColor = Drawing.Color.Green
                btnAtivar.Enabled = False
                btnDesativar.Enabled = _isAdmin OrElse _isProprioUtilizador

                ' HasMfaEnabled can be true while GetMfaInfo returns Nothing, so placeholder text
                ' is shown rather than reading a null object.
                Dim mfaInfo As UtilizadorMfa = MfaDataService.GetMfaInfo(_idUtilizador)
                If mfaInfo IsNot Nothing Then
                    lblActivatedAt.Text = $"Ativado em: {mfaInfo.ActivatedAt:dd/MM/yyyy HH:mm}"

                    If mfaInfo.LastUsedAt.HasValue Then
                        lblLastUsed.Text = $"Último uso: {mfaInfo.LastUsedAt.Value:dd/MM/yyyy HH:mm}"
                    Else
                        lblLastUsed.Text = "Último uso: (nunca utilizado)"
                    End If
                Else
                    lblActivatedAt.Text = "Ativado em: (informação não disponível)"
                    lblLastUsed.Text = "Último uso: (informação não disponível)"
                End If

            Else
                lblStatusIcon.Text = "❌"
                lblStatusIcon.ForeColor = Drawing.Color.Red
                lblStatusText.Text = "MFA Desativado"
                lblStatusText.ForeColor = Drawing.Color.Red
                ' Matches the check in btnAtivar_Click: even an administrator cannot start setup
                ' for another user.
                btnAtivar.Enabled = _isProprioUtilizador
                btnDesativar.Enabled = False
                ' Cleared so dates from an earlier enabled state do not linger after MFA is
                ' removed and the screen is refreshed.
                lblActivatedAt.Text = ""
                lblLastUsed.Text = ""
            End If

        Catch ex As Exception
            ' On error the labels and buttons keep whatever values they had before this call.
            MyMsg.W($"Erro ao verificar status: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the activity list from MfaLogService and then sets the security alert from a separate
    ''' failure count.
    ''' </summary>
    Public Sub CarregarLogs()
        Try
            ' The list is cleared first so each refresh replaces the entries instead of appending
            ' to them.
            lstLogs.Items.Clear()

            Dim logs = MfaLogService.GetRecentLogs(_idUtilizador, 10, False)

            ' With no entries the alert is blanked and the failure count is not requested at all.
            If logs Is Nothing OrElse logs.Count = 0 Then
                lstLogs.Items.Add("Nenhuma atividade registada")
                lblAlertaSeguranca.Text = ""
                Return
            End If

            For Each log As UtilizadorMfaLog In logs
                Dim icon As String = If(log.Success, "✅", "❌")
                ' Each line reads icon, date as dd/MM/yyyy HH:mm, event type, then Sucesso or
                ' Falha, with the notes added in parentheses when present.
                Dim displayText As String = $"{icon} {log.LogDate:dd/MM/yyyy HH:mm} - {log.EventType} - {If(log.Success, "Sucesso", "Falha")}"

                If Not String.IsNullOrEmpty(log.Notes) Then
                    displayText &= $" ({log.Notes})"
                End If

                lstLogs.Items.Add(displayText)
            Next

            ' Three thresholds are applied: 4 or more failures gives a red alert, 1 to 3 an orange
            ' note, 0 a blank label; a count of 3 shows in orange and 4 in red.
            Dim failCount As Integer = MfaLogService.CountRecentFailures(_idUtilizador, 1)
            If failCount > 3 Then
                lblAlertaSeguranca.Text = $"⚠️ ALERTA: {failCount} tentativas falhadas na última hora!"
                lblAlertaSeguranca.ForeColor = Drawing.Color.Red
            ElseIf failCount > 0 Then
                lblAlertaSeguranca.Text = $"⚠️ {failCount} tentativa(s) falhada(s) na última hora"
                lblAlertaSeguranca.ForeColor = Drawing.Color.Orange
            Else
                lblAlertaSeguranca.Text = ""
            End If

        Catch ex As Exception
            MyMsg.W($"Erro ao carregar logs: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Vincula e Verifica MFA
    ''' </summary>
    Private Sub btnAtivar_Click(sender As Object, e As EventArgs) Handles btnAtivar.Click
        Try
            ' Refuses anyone but the user themself, administrators included, because setup needs
            ' the user's own device.
            If Not _isProprioUtilizador Then
                MyMsg.W("❌ Apenas o próprio utilizador pode ativar ou reativar o MFA!" & vbCrLf & vbCrLf &
                       "O MFA requer validação com o dispositivo pessoal do utilizador.",
                       "Acesso Negado")
                Exit Sub
            End If

            ' Callback para quando o setup for concluído com sucesso
            Dim onSuccess As Action(Of MfaSetupResult) = Sub(result)
                                                             ' Atualiza o estado visual após setup
                                                             AtualizarStatus()
                                                             CarregarLogs()
                                                         End Sub

            ' Instancia o SetupMFA com o ID como identificador
            Dim setupMFA As New SetupMFA(
                _idUtilizador,
                _userIdentifier,
                _userNameParalog,
                _userIp,
                _issuer,
                onSuccess,
                Nothing,
                Nothing
            )

            ' Gera o QR Code e mostra o popup
            setupMFA.GerarMfaSetup(8)
            ' The setup is generated before the dialog is shown, so the dialog opens with its
            ' content ready.
            setupMFA.ShowDialog()

        Catch ex As Exception
            MyMsg.W($"Erro ao ativar MFA: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Desativa o MFA
    ''' </summary>
    Private Sub btnDesativar_Click(sender As Object, e As EventArgs) Handles btnDesativar.Click
        Try
            ' Either flag is enough. The button is normally already disabled by AtualizarStatus,
            ' but this check still holds if the handler runs anyway.
            If Not _isAdmin AndAlso Not _isProprioUtilizador Then
                MyMsg.W("❌ Apenas administradores ou o próprio utilizador podem desativar o MFA!" & vbCrLf & vbCrLf &
                       "Se deseja desativar o MFA, contacte um administrador.",
                       "Acesso Negado")
                Exit Sub
            End If

            Dim mensagem As String
            ' The personal wording wins whenever the user is acting on their own account, even if
            ' they are also an administrator.
            If _isProprioUtilizador Then
                mensagem = "⚠️ Tem certeza que deseja desativar o seu MFA?" & vbCrLf & vbCrLf &
                          "Isto tornará a conta MENOS SEGURA!" & vbCrLf &
                          "Qualquer pessoa com acesso à sua senha poderá fazer login."
            Else
                mensagem = $"⚠️ Tem certeza que deseja desativar o MFA de '{_userIdentifier}'?" & vbCrLf & vbCrLf &
                          "Isto tornará a conta deste utilizador MENOS SEGURA!" & vbCrLf &
                          "Esta ação ficará registada nos logs."
            End If

            ' The removal runs inside the lambda handed to MyMsg.YN and carries its own Try, so
            ' its failures get a removal-specific message wherever the lambda is invoked.
            MyMsg.YN(mensagem, "Confirmar Desativação", Sub()
                                                            Try
                                                                ' Passes the acting name and IP so the removal can
                                                                ' be attributed in the audit trail.
                                                                MfaDataService.RemoveMfa(_idUtilizador, _userNameParalog, _userIp)
                                                                MyMsg.W("MFA desativado com sucesso!" & vbCrLf & vbCrLf &
                       "⚠️ A conta está agora menos protegida.",
                       "MFA Desativado")
                                                                ' Refresh after removal so the Ativar button, which
                                                                ' then becomes available only to the user themself,
                                                                ' and the new log entry appear.
                                                                AtualizarStatus()
                                                                CarregarLogs()
                                                            Catch ex As Exception
                                                                MyMsg.W($"Erro ao desativar MFA: {ex.Message}", "Erro")
                                                            End Try
                                                        End Sub)

        Catch ex As Exception
            MyMsg.W($"Erro ao desativar MFA: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads all three sections. It matches Load apart from resetting group visibility and the
    ''' default expiry date.
    ''' </summary>
    Private Sub btnAtualizar_Click(sender As Object, e As EventArgs) Handles btnAtualizar.Click
        AtualizarStatus()
        AtualizarExcecao()
        CarregarLogs()
    End Sub

    ' ═══════════════════════════════════════════════════════
    '  EXCEÇÃO TEMPORÁRIA (exclusiva para Administradores)
    ' ═══════════════════════════════════════════════════════

    ''' <summary>
    ''' Atualiza o estado visual da exceção temporária.
    ''' </summary>
    Public Sub AtualizarExcecao()
        ' Non-administrators return at once; the group is hidden for them in Load anyway.
        If Not _isAdmin Then Return

        Try
            Dim excecao = MfaExcecaoService.ObterExcecao(_idUtilizador)
            Dim agora = DateTime.Now

            ' Three states are handled. No record or a soft-deleted one (DeletedOn set) allows a
            ' grant. An expiry later than now is active and locks the inputs. Anything else is
            ' expired and allows a new grant; an expiry one hour ago lands in that last branch.
            If excecao Is Nothing OrElse excecao.DeletedOn.HasValue Then
                ' ── Sem exceção ──
                lblExcecaoEstado.Text = "Sem exceção ativa"
                lblExcecaoEstado.ForeColor = Drawing.Color.Gray
                btnConcederExcecao.Enabled = True
                btnRevogarExcecao.Enabled = False
                dtpExcecaoExpiracao.Enabled = True
                txtExcecaoMotivo.Enabled = True

            ElseIf excecao.DataExpiracao > agora Then
                ' ── Exceção ativa ──
                lblExcecaoEstado.Text = $"✅ Exceção ativa até {excecao.DataExpiracao:dd/MM/yyyy HH:mm}  |  Concedida por: {excecao.ConcedidoPor}"
                lblExcecaoEstado.ForeColor = Drawing.Color.DarkOrange
                btnConcederExcecao.Enabled = False
                btnRevogarExcecao.Enabled = True
                dtpExcecaoExpiracao.Enabled = False
                txtExcecaoMotivo.Enabled = False
                ' The stored reason is shown read-only; the other branches leave the text box with
                ' whatever it already held.
                txtExcecaoMotivo.Text = excecao.Motivo

            Else
                ' ── Expirada ──
                lblExcecaoEstado.Text = $"⚠️ Exceção expirada em {excecao.DataExpiracao:dd/MM/yyyy HH:mm}"
                lblExcecaoEstado.ForeColor = Drawing.Color.Gray
                btnConcederExcecao.Enabled = True
                btnRevogarExcecao.Enabled = False
                dtpExcecaoExpiracao.Enabled = True
                txtExcecaoMotivo.Enabled = True
            End If

        Catch ex As Exception
            MyMsg.W($"Erro ao verificar exceção: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Concede uma exceção temporária de MFA.
    ''' </summary>
    Private Sub btnConcederExcecao_Click(sender As Object, e As EventArgs) Handles btnConcederExcecao.Click

        Try
            ' 1. Só admins podem conceder exceções
            If Not _isAdmin Then
                MyMsg.W("Apenas administradores podem conceder exceções.", "Acesso Negado")
                Return
            End If

            ' 2. Validar data
            Dim dataExpiracao As DateTime = dtpExcecaoExpiracao.Value
            ' A valid expiry is strictly after now and no later than now plus 30 days; exactly now
            ' is rejected, and so is 30 days plus one minute ahead.
            If dataExpiracao <= DateTime.Now Then
                MyMsg.W("A data de expiração tem de ser no futuro.", "Data Inválida")
                Return
            End If

            ' 3. Limite de 30 dias
            If dataExpiracao > DateTime.Now.AddDays(30) Then
                MyMsg.W("A exceção não pode ter duração superior a 30 dias.", "Data Inválida")
                Return
            End If

            ' 4. Validar motivo
            Dim motivo As String = txtExcecaoMotivo.Text.Trim()
            ' The reason is trimmed first, so text made only of spaces counts as missing, and
            ' focus moves to the box for correction.
            If String.IsNullOrWhiteSpace(motivo) Then
                MyMsg.W("Por favor indique o motivo da exceção.", "Motivo Obrigatório")
                txtExcecaoMotivo.Focus()
                Return
            End If

            ' 5. Confirmação
            MyMsg.YN($"Confirma a concessão de uma exceção temporária de MFA para '{_userIdentifier}'?" & vbCrLf & vbCrLf &
                   $"Válida até: {dataExpiracao:dd/MM/yyyy HH:mm}" & vbCrLf &
                   $"Motivo: {motivo}" & vbCrLf & vbCrLf &
                   "⚠️ Durante este período o utilizador não precisará de MFA para entrar.",
                   "Confirmar Exceção",
                   Sub()
                       Try
                           ' The executing identity joins name and IP as "name | ip", while the
                           ' grantor argument carries the name alone.
                           Dim userExec As String = $"{_userNameParalog} | {_userIp}"
                           MfaExcecaoService.ConcederExcecao(
                               _idUtilizador,
                               dataExpiracao,
                               motivo,
                               _userNameParalog,
                               userExec)

                           MyMsg.W("Exceção concedida com sucesso.", "Exceção Temporária")
                           ' Refreshes the exception section and logs; the MFA status labels are
                           ' not affected by an exception.
                           AtualizarExcecao()
                           CarregarLogs()
                       Catch ex As Exception
                           MyMsg.W($"Erro ao conceder exceção: {ex.Message}", "Erro")
                       End Try
                   End Sub)

        Catch ex As Exception
            MyMsg.W($"Erro: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Revoga uma exceção temporária de MFA.
    ''' </summary>
    Private Sub btnRevogarExcecao_Click(sender As Object, e As EventArgs) Handles btnRevogarExcecao.Click
        Try
            ' Checked again even though the button is only reachable when the group is visible to
            ' administrators.
            If Not _isAdmin Then
                MyMsg.W("Apenas administradores podem revogar exceções.", "Acesso Negado")
                Return
            End If

            MyMsg.YN($"Confirma a revogação da exceção temporária de MFA de '{_userIdentifier}'?" & vbCrLf & vbCrLf &
                   "O utilizador voltará a ser obrigado a usar MFA no próximo login.",
                   "Confirmar Revogação",
                   Sub()
                       Try
                           Dim userExec As String = $"{_userNameParalog} | {_userIp}"
                           ' Revokes using only the user id and the "name | ip" executing
                           ' identity, then refreshes the same two sections as a grant.
                           MfaExcecaoService.RevogarExcecao(_idUtilizador, userExec)

                           MyMsg.W("Exceção revogada com sucesso.", "Exceção Temporária")
                           AtualizarExcecao()
                           CarregarLogs()
                       Catch ex As Exception
                           MyMsg.W($"Erro ao revogar exceção: {ex.Message}", "Erro")
                       End Try
                   End Sub)

        Catch ex As Exception
            MyMsg.W($"Erro: {ex.Message}", "Erro")
        End Try
    End Sub

End Class
