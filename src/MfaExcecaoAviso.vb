' Displays a temporary MFA exception's expiry and reason on load, then on acknowledgement counts
' down with a one-second timer before closing the form and running the caller's confirmation
' action. Flow runs Load, then button click, then repeated ticks.
Imports InovarMais.Core.Web
Imports Gizmox.WebGUI.Forms
Imports InovarDal.UtilizadoresOrmModel

''' <summary>
''' Aviso amarelo exibido quando um utilizador com exceção temporária faz login sem MFA.
''' Apresenta a data de expiração, o motivo, e um botão de confirmação que faz entrar após 10s.
''' </summary>
Public Partial Class MfaExcecaoAviso
    Inherits FormBase

    ''' <summary>
    ''' When Nothing, the expiry and reason labels keep their designer text.
    ''' </summary>
    Private ReadOnly _excecao As UtilizadorMfaExcecao
    Private ReadOnly _onConfirmado As Action
    ''' <summary>
    ''' Remaining seconds: starting at 10, the tenth tick reaches zero and closes the form.
    ''' </summary>
    Private _countdown As Integer = 10

    Public Sub New(excecao As UtilizadorMfaExcecao, onConfirmado As Action)
        MyBase.New()
        InitializeComponent()
        _excecao = excecao
        _onConfirmado = onConfirmado
    End Sub

    Private Sub MfaExcecaoAviso_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If _excecao IsNot Nothing Then
            lblDetalheExpiracao.Text = $"⏱  Válida até: {_excecao.DataExpiracao:dd/MM/yyyy HH:mm}"
            Dim motivo = If(String.IsNullOrWhiteSpace(_excecao.Motivo), "(sem motivo indicado)", _excecao.Motivo)
            lblDetalheMotivo.Text = $"📋  Motivo: {motivo}"
        End If
        lblCountdown.Visible = False
    End Sub

    Private Sub btnTomeiConhecimento_Click(sender As Object, e As EventArgs) Handles btnTomeiConhecimento.Click
        ' Hiding the button stops a second click from restarting the timer.
        btnTomeiConhecimento.Visible = False
        lblCountdown.Text = $"A entrar em {_countdown} segundos..."
        lblCountdown.Visible = True
        timerContagem.Interval = 1000
        timerContagem.Start()
    End Sub

    Private Sub timerContagem_Tick(sender As Object, e As EventArgs) Handles timerContagem.Tick
        _countdown -= 1
        If _countdown <= 0 Then
            timerContagem.Stop()
            ' The form closes before the callback runs; a Nothing callback is skipped.
            Me.Close()
            _onConfirmado?.Invoke()
        Else
            lblCountdown.Text = $"A entrar em {_countdown} segundos..."
        End If
    End Sub

End Class
