Imports Gizmox.WebGUI.Forms
Imports Gizmox.WebGUI.Common

Imports InovarServices.GLOBAL_
Imports System.Web


''' <summary>
''' Formulário simples de validação de código OTC MFA
''' Utiliza a lógica existente da classe MFA para validar códigos TOTP
''' </summary>
Public Class ValidateOTC
    Inherits InovarMais.Core.Web.FormBase

    Private ReadOnly _mfaService As InovarServices.GLOBAL_.MFA.MfaService = New InovarServices.GLOBAL_.MFA.MfaService()
    Private ReadOnly _onCodigoValidado As Action ' Callback de sucesso
    Private ReadOnly _onBypass As Action ' Callback opcional para bypass docente
    Private ReadOnly _secretKey As String
    Private ReadOnly _userIdentifier As String
    Private ReadOnly _idUtilizador As Integer
    Private ReadOnly _userIp As String
    Private ReadOnly _userAgent As String

    ' Estado do envio por email
    Private _emailCodigo As String = Nothing
    Private _emailCodigoExpiry As Date = Date.MinValue
    Private _emailTentativas As Integer = 0
    Private Const _emailMaxTentativas As Integer = 3
    Private Const _emailMinutosValidade As Integer = 10

    Public Property MfaLogService As Object

    Private ReadOnly _isEmailOnlyMode As Boolean

    ''' <summary>
    ''' Construtor com todos os dados necessários à validação.
    ''' Sem chave TOTP, o formulário funciona apenas com códigos enviados por email.
    ''' </summary>
    Public Sub New(idUtilizador As Integer, _
                  userIdentifier As String, _
                  secretKey As String, _
                  userIp As String, _
                  onCodigoValidado As Action, _
                  Optional userAgent As String = Nothing, _
                  Optional onBypass As Action = Nothing) 'o bypass manual

        ' Validação dos parâmetros
        If idUtilizador <= 0 Then
            Throw New ArgumentException("ID do utilizador inválido", NameOf(idUtilizador))
        End If

        If String.IsNullOrWhiteSpace(userIdentifier) Then
            Throw New ArgumentNullException(NameOf(userIdentifier), "UserIdentifier é obrigatório")
        End If

        If String.IsNullOrWhiteSpace(userIp) Then
            Throw New ArgumentNullException(NameOf(userIp), "UserIp é obrigatório")
        End If

        If onCodigoValidado Is Nothing Then
            Throw New ArgumentNullException(NameOf(onCodigoValidado), "onCodigoValidado callback é obrigatório")
        End If

        InitializeComponent()

        ' Dados validados
        _idUtilizador = idUtilizador
        _userIdentifier = userIdentifier
        _secretKey = If(secretKey, "") ' Apenas para TOTP da authenticator app
        _isEmailOnlyMode = String.IsNullOrWhiteSpace(secretKey) ' Email-only quando não há chave TOTP
        _userIp = userIp
        _userAgent = userAgent ' Pode ser Nothing (opcional)
        _onCodigoValidado = onCodigoValidado
        _onBypass = onBypass ' Pode ser Nothing (opcional)

        ' Mostrar botão de bypass docente apenas se callback foi fornecido
        btnDocenteBypass.Visible = (onBypass IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Envia um código de 6 dígitos por email para o utilizador.
    ''' O código fica registado com expiração de <see cref="_emailMinutosValidade"/> minutos.
    ''' </summary>
    Public Sub EnviarCodigoPorEmail()
        Try
            If MfaCallBacks.OnSendEmail Is Nothing Then
                MyMsg.W("O envio de email não está configurado nesta aplicação.", "Não Disponível")
                Return
            End If

            Dim user = InovarMais.Utilizadores.Utilizadores.InovarMembership.GetUser(_idUtilizador)
            Dim email As String = user?.Email
            If String.IsNullOrWhiteSpace(email) Then
                MyMsg.W("Não existe email associado a este utilizador." & vbCrLf & _
                        "Contacte o administrador.", "Sem Email")
                Return
            End If

            ' Gerar código de 6 dígitos
            Using rng As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
                Dim bytes(3) As Byte
                rng.GetBytes(bytes)
                _emailCodigo = (100000UI + BitConverter.ToUInt32(bytes, 0) Mod 899999UI).ToString()
            End Using
            _emailCodigoExpiry = Date.Now.AddMinutes(_emailMinutosValidade)
            _emailTentativas = 0

            Dim assunto As String = "Código de verificação MFA – Inovar"
            Dim corpoHtml As String = _
                 "O seu código de verificação MFA é: " & _
                "<b style=""font-size:1.4em;letter-spacing:4px"">" & _emailCodigo & "</b>" & _
                 "<br/><br/>Este código é válido durante <b>" & _emailMinutosValidade & " minutos</b>." & _
                 "<br/><br/>Se não solicitou este código, ignore este email."


            Dim erro As String = MfaCallBacks.OnSendEmail(email, assunto, corpoHtml)
            If Not String.IsNullOrWhiteSpace(erro) Then
                _emailCodigo = Nothing
                MyMsg.W("Não foi possível enviar o email." & vbCrLf & _
                        "Por favor use a aplicação de autenticação.", "Erro ao Enviar")
                Return
            End If

            ' Atualizar UI
            Dim emailMascarado As String = MascararEmail(email)
            lblEmailStatus.Text = "✉️ " & "Código enviado para " & emailMascarado & _
                                  ". Válido por " & _emailMinutosValidade & " min."
            lblEmailStatus.Visible = True
            lblInstrucoes.Text = "Introduza o código de 6 dígitos da aplicação de autenticação ou do email:"
            btnEnviarEmail.Text = "Reenviar código por email"

        Catch ex As Exception
            MyMsg.W("Erro ao enviar código: " & ex.Message, "Erro")
        End Try
    End Sub

    Private Shared Function MascararEmail(email As String) As String
        If String.IsNullOrWhiteSpace(email) Then Return ""
        Dim partes = email.Split("@"c)
        If partes.Length <> 2 Then Return email
        Dim local = partes(0)
        Dim dominio = partes(1)
        Dim localMasc As String = If(local.Length > 2, _
            local(0) & "***" & local(local.Length - 1), _
            New String("*"c, local.Length))
        Return localMasc & "@" & dominio
    End Function

    ''' <summary>
    ''' Valida o código MFA introduzido pelo utilizador (TOTP ou email).
    ''' </summary>
    Public Sub ValidarCodigo()
        Try
            Dim codigo As String = txtCodigo.Text.Trim()

            ' Validações básicas
            If String.IsNullOrEmpty(codigo) Then
                MyMsg.W("Por favor, introduza o código de 6 dígitos.", "Código Obrigatório")
                txtCodigo.Focus()
                Return
            End If

            If codigo.Length <> 6 Then
                MyMsg.W("O código deve ter exatamente 6 dígitos." & vbCrLf & _
                        "Você introduziu " & codigo.Length & " dígito(s).", "Código Inválido")
                txtCodigo.Focus()
                Return
            End If

            ' Verificar primeiro o código de email se estiver activo e válido
            Dim emailAtivo As Boolean = Not String.IsNullOrEmpty(_emailCodigo) AndAlso Date.Now < _emailCodigoExpiry
            If emailAtivo AndAlso codigo = _emailCodigo Then
                RegistarEFechar(True)
                Return
            End If

            ' Modo email-only (sem chave TOTP)
            If _isEmailOnlyMode Then
                If Not emailAtivo Then
                    MyMsg.W("Não existe código de email ativo. Clique em 'Enviar código por email' primeiro.", "Aviso")
                    Return
                End If
                _emailTentativas += 1
                If _emailTentativas >= _emailMaxTentativas Then
                    _emailCodigo = Nothing
                    lblEmailStatus.Text = "⚠️ Demasiadas tentativas. Solicite um novo código por email."
                End If
                RegistarEFechar(False)
                Return
            End If

            ' Validar TOTP (modo normal com chave TOTP activa)
            If _mfaService.VerifyMfaCode(_secretKey, codigo, 30) Then
                RegistarEFechar(True)
            Else
                ' TOTP falhou: contar tentativa se havia código email activo
                If emailAtivo Then
                    _emailTentativas += 1
                    If _emailTentativas >= _emailMaxTentativas Then
                        _emailCodigo = Nothing
                        lblEmailStatus.Text = "⚠️ Demasiadas tentativas. Solicite um novo código por email."
                    End If
                End If
                RegistarEFechar(False)
            End If

        Catch ex As Exception
            MyMsg.W("Erro ao validar código: " & ex.Message, "Erro")
        End Try
    End Sub

    Private Sub RegistarEFechar(sucesso As Boolean)
        Try
            MfaLogService.LogLoginAttempt(_idUtilizador, _
                                          success:=sucesso, _
                                          ipAddress:=_userIp, _
                                          userAgent:=_userAgent)
        Catch
        End Try

        If sucesso Then
            Me.Close()
            If _onCodigoValidado IsNot Nothing Then _onCodigoValidado()
        Else
            MyMsg.W("❌ Código inválido!" & vbCrLf & vbCrLf & _
                    "Verifique se:" & vbCrLf & _
                    "• O código está correto" & vbCrLf & _
                    If(Not String.IsNullOrEmpty(_emailCodigo), _
                             "• O código de email não expirou", _
                             "• A hora do dispositivo está sincronizada" & vbCrLf & _
                             "• O código não expirou"), "Erro")
            txtCodigo.Clear()
            txtCodigo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Método público para limpar o campo de código
    ''' </summary>
    Public Sub LimparCodigo()
        txtCodigo.Clear()
        txtCodigo.Focus()
    End Sub

    ''' <summary>
    ''' Evento de clique do botão validar
    ''' </summary>
    Private Sub btnValidar_Click(sender As Object, e As EventArgs) Handles btnValidar.Click
        ValidarCodigo()
    End Sub

    Private Sub btnEnviarEmail_Click(sender As Object, e As EventArgs) Handles btnEnviarEmail.Click
        EnviarCodigoPorEmail()
    End Sub

    ''' <summary>
    ''' Docente Bypass: fecha o overlay sem validar MFA
    ''' </summary>
    Private Sub btnDocenteBypass_Click(sender As Object, e As EventArgs) Handles btnDocenteBypass.Click
        Me.Close()
        If _onBypass IsNot Nothing Then _onBypass()
    End Sub

    ''' <summary>
    ''' Permitir apenas números no campo de código
    ''' </summary>
    Private Sub txtCodigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigo.KeyPress
        ' Permitir apenas números e a tecla backspace
        If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ChrW(Keys.Back) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Validar ao pressionar Enter no campo de código
    ''' </summary>
    Private Sub txtCodigo_EnterKeyDown(objSender As Object, objArgs As KeyEventArgs) Handles txtCodigo.EnterKeyDown
        ValidarCodigo()
    End Sub

    Private Sub txtCodigo_TextChanged(sender As Object, e As EventArgs) Handles txtCodigo.TextChanged
    End Sub

    Private Sub ValidateOTC_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
