Imports System.Drawing.Imaging
Imports System.IO
Imports InovarMais.Utilizadores
Imports QRCoder
Imports InovarServices.GLOBAL_.MFA

Public Class SetupMFA
    Inherits InovarMais.Core.Web.FormBase

    Private ReadOnly _mfaService As New MfaService()
    Private ReadOnly _onCodigoValidado As Action(Of MfaSetupResult)
    Private ReadOnly _onCancelado As Action
    Private ReadOnly _userIdentifier As String
    Private ReadOnly _idUtilizador As Integer
    Private ReadOnly _userNameLog As String
    Private ReadOnly _userIp As String
    Private ReadOnly _issuer As String
    Private ReadOnly _userEmail As String
    Private _setupResult As MfaSetupResult
    Private _codigoValidado As Boolean = False
    Private _clipboardHelper As CopyToClipboardControl

    ' ── Email OTP state ───────────────────────────────────────────────────────
    Private _emailCode As String = Nothing
    Private _emailCodeExpiry As DateTime = DateTime.MinValue

    ''' <summary>
    ''' Secret Key gerada (vazia se ainda não foi gerada)
    ''' </summary>
    Public ReadOnly Property SecretKey As String
        Get
            ' Empty before GerarMfaSetup runs and again after LimparSetup, never Nothing.
            Return If(_setupResult?.SecretKey, String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' URI de provisionamento gerada (vazia se ainda não foi gerada)
    ''' </summary>
    Public ReadOnly Property ProvisioningUri As String
        Get
            Return If(_setupResult?.ProvisioningUri, String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Construtor principal com parâmetros obrigatórios
    ''' </summary>
    ''' <param name="idUtilizador">ID do utilizador no Gizmox Security</param>
    ''' <param name="userIdentifier">Identificador único do utilizador (LoginName ou IdGID_BO)</param>
    ''' <param name="userNameLog">Nome do utilizador para logs</param>
    ''' <param name="userIp">IP do utilizador</param>
    ''' <param name="issuer">Nome que aparecerá no app autenticador</param>
    ''' <param name="onCodigoValidado">Callback quando o código for validado com sucesso</param>
    ''' <param name="onCancelado">Callback opcional quando o utilizador cancela</param>
    Public Sub New(
                   ByVal idUtilizador As Integer,
                   ByVal userIdentifier As String,
                   ByVal userNameLog As String,
                   ByVal userIp As String,
                   ByVal issuer As String,
                   ByVal onCodigoValidado As Action(Of MfaSetupResult),
                   Optional ByVal onCancelado As Action = Nothing,
                   Optional ByVal userEmail As String = Nothing)

        ' Validações obrigatórias
        If idUtilizador <= 0 Then
            ' Arguments are checked before InitializeComponent, so no controls are built for an
            ' invalid call.
            Throw New ArgumentException("ID do utilizador inválido", NameOf(idUtilizador))
        End If

        If String.IsNullOrWhiteSpace(userIdentifier) Then
            Throw New ArgumentNullException(NameOf(userIdentifier), "UserIdentifier é obrigatório")
        End If

        If onCodigoValidado Is Nothing Then
            Throw New ArgumentNullException(NameOf(onCodigoValidado), "onCodigoValidado callback é obrigatório")
        End If

        InitializeComponent()

        _idUtilizador = idUtilizador
        _userIdentifier = userIdentifier
        _userNameLog = userNameLog
        _userIp = userIp
        _onCodigoValidado = onCodigoValidado
        _onCancelado = onCancelado
        _issuer = issuer
        ' Without an e-mail the identifier is kept as the address. The send handler uses it only
        ' if it contains "@", otherwise it falls back to the Membership lookup.
        _userEmail = If(String.IsNullOrWhiteSpace(userEmail), userIdentifier, userEmail)
        ' ===== CONFIGURAR CLIPBOARD HELPER =====
        _clipboardHelper = New CopyToClipboardControl() With {
            .OnCopyEnded = Sub(success) CopyEnded(success),
            .ShowManualCopyOnFail = False
        }
        Me.Controls.Add(_clipboardHelper)
    End Sub

    ''' <summary>
    ''' Callback quando a cópia termina
    ''' </summary>
    Private Sub CopyEnded(success As Boolean)
        If success Then
            ' Cópia bem-sucedida
            MyMsg.W("✅ Secret Key copiada com sucesso!" & vbCrLf & vbCrLf &
               "⚠️ IMPORTANTE: Guarde esta chave num local seguro!",
               "Copiado")
        Else
            ' Navegador não suporta cópia automática
            MyMsg.W("❌ Não foi possível copiar automaticamente." & vbCrLf & vbCrLf &
             "Secret Key: " & txtSecretKey.Text,
             "Copiar Manualmente")
        End If
    End Sub

    ''' <summary>
    ''' Gera o MFA setup com QR Code e Secret Key
    ''' </summary>
    ''' <param name="qrCodeSize">Tamanho do QR Code (padrão: 8 pixels por módulo)</param>
    Public Sub GerarMfaSetup(Optional ByVal qrCodeSize As Integer = 8)
        Try
            If String.IsNullOrEmpty(_userIdentifier) Then
                MyMsg.W("Account identifier é obrigatório!", "Erro")
                Return
            End If

            ' Gera o setup
            _setupResult = _mfaService.GenerateMfaSetup(_userIdentifier, _issuer)

            ' QR CODE - COM TRY/CATCH PARA NÃO FALHAR SE HOUVER PROBLEMA
            Try
                ' The QR step has its own Try, so a QR failure still lets the secret key be shown
                ' and copied below.
                Dim qrBitmap = GerarQRCode(_setupResult.ProvisioningUri, qrCodeSize)
                Dim qrByteArray = BitmapToByteArray(qrBitmap)

                pictureBoxQR.Image = New InovarMais.Core.Web.ImageResourceHandle(qrByteArray, "image/png")
                ' Disposing here is fine because the PNG bytes were already copied into
                ' qrByteArray.
                qrBitmap.Dispose()
            Catch ex As Exception
                ' Se o QR Code falhar, mostra erro mas continua (utilizador pode usar secret key)
                MyMsg.W("Erro ao exibir QR Code. Use a Secret Key manualmente.", "Aviso")
            End Try

            ' SECRET KEY - SEMPRE MOSTRA
            txtSecretKey.Text = _setupResult.SecretKey
            btnCopiarSecretKey.Enabled = True

        Catch ex As Exception
            MyMsg.W($"Erro ao gerar MFA: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Limpa os controlos para gerar um novo MFA
    ''' </summary>
    Public Sub LimparSetup()
        _setupResult = Nothing
        pictureBoxQR.Image = Nothing
        txtSecretKey.Clear()
        txtCodigoValidacao.Clear()
        btnCopiarSecretKey.Enabled = False
        ' Limpa estado de email
        _emailCode = Nothing
        _emailCodeExpiry = DateTime.MinValue
        lblEmailStatus.Text = ""
    End Sub

    ''' <summary>
    ''' Gera um QR Code a partir de uma URI
    ''' </summary>
    Private Shared Function GerarQRCode(ByVal uri As String, ByVal pixelsPerModule As Integer) As Bitmap
        Dim qrGenerator As New QRCodeGenerator()
        ' Level M lets the reader recover about 15% damaged codewords, at the cost of a slightly
        ' denser symbol.
        Dim qrCodeData As QRCodeData = qrGenerator.CreateQrCode(uri, QRCodeGenerator.ECCLevel.M)
        Dim qrCode As New QRCode(qrCodeData)
        ' Size grows with pixelsPerModule. A 33-module symbol at 8 px, with QRCoder's default
        ' 4-module quiet zone on each side, gives (33+8)*8 = 328 px; the 185 px box zooms it down.
        Return qrCode.GetGraphic(pixelsPerModule)
    End Function

    ''' <summary>
    ''' Converte um Bitmap para array de bytes
    ''' </summary>
    Private Shared Function BitmapToByteArray(ByVal bitmap As Bitmap) As Byte()
        If bitmap Is Nothing Then Return Nothing

        Using ms As New MemoryStream()
            bitmap.Save(ms, ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Quando o form carrega, ajusta a UI ao método selecionado
    ''' </summary>
    Private Sub SetupMFA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Não gera MFA ao carregar: o utilizador escolhe o método primeiro
        AtualizarUI_PorMetodo()
    End Sub

    ''' <summary>
    ''' Mostra/esconde controlos consoante o método selecionado (App vs Email)
    ''' </summary>
    Private Sub AtualizarUI_PorMetodo()
        ' rbApp starts checked in the designer, so the first load shows the App layout.
        Dim useEmail As Boolean = rbEmail.Checked

        ' QR code / secret key só para método 'App'
        pictureBoxQR.Visible = Not useEmail
        lblSecretKey.Visible = Not useEmail
        txtSecretKey.Visible = Not useEmail
        btnCopiarSecretKey.Visible = Not useEmail
        lblInstrucaoValidacao.Visible = Not useEmail
        panelInstrucoes.Visible = Not useEmail

        ' Botão e estado de email só para método 'Email'
        btnEnviarCodigoEmail.Visible = useEmail
        lblEmailStatus.Visible = useEmail

        If useEmail Then
            ' Compact layout: panel moves to y=95
            panelValidacao.Location = New Point(10, 95)
            btnEnviarCodigoEmail.Location = New Point(126, 6)
            lblEmailStatus.Location = New Point(10, 44)
            lblCodigoValidacao.Location = New Point(10, 74)
            txtCodigoValidacao.Location = New Point(167, 72)
            btnValidarCodigo.Location = New Point(145, 100)
            panelValidacao.Size = New Size(452, 138)
            Me.Size = New Size(471, 260)
        Else
            ' Restore original layout
            panelValidacao.Location = New Point(10, 343)
            panelValidacao.Size = New Size(452, 125)
            btnEnviarCodigoEmail.Location = New Point(126, 6)
            lblEmailStatus.Location = New Point(10, 40)
            lblCodigoValidacao.Location = New Point(10, 45)
            txtCodigoValidacao.Location = New Point(167, 43)
            btnValidarCodigo.Location = New Point(145, 74)
            Me.Size = New Size(471, 558)
        End If
    End Sub

    ''' <summary>
    ''' Qualquer mudança de método atualiza a UI
    ''' </summary>
    Private Sub rbApp_CheckedChanged(sender As Object, e As EventArgs) Handles rbApp.CheckedChanged
        ' Toggling fires CheckedChanged on both buttons. Each handler acts only for the button
        ' becoming checked, so the layout is rebuilt once.
        If rbApp.Checked Then
            AtualizarUI_PorMetodo()
        End If
    End Sub

    Private Sub rbEmail_CheckedChanged(sender As Object, e As EventArgs) Handles rbEmail.CheckedChanged
        If rbEmail.Checked Then
            AtualizarUI_PorMetodo()
            ' Limpa estado de email ao mudar de método
            _emailCode = Nothing
            lblEmailStatus.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Envia o código OTP por email para o utilizador autenticado
    ''' </summary>
    Private Sub btnEnviarCodigoEmail_Click(sender As Object, e As EventArgs) Handles btnEnviarCodigoEmail.Click
        Try
            ' Verifica se o callback de email está configurado na aplicação Web
            If MfaCallBacks.OnSendEmail Is Nothing Then
                MyMsg.W("O envio de e-mail não está configurado nesta aplicação.", "Não Disponível")
                Return
            End If

            ' Obtém email do utilizador (prioridade passada por construtor ou do MembershipUser)
            Dim email As String = _userEmail

            ' A missing value or one without "@" triggers the Membership lookup. Lookup errors are
            ' swallowed on purpose, so the check below reports a single message.
            If String.IsNullOrWhiteSpace(email) OrElse Not email.Contains("@") Then
                ' Tenta MembershipUser
                Try
                    Dim membershipUser = InovarMais.Utilizadores.Utilizadores.InovarMembership.GetUser(_userIdentifier)
                    If membershipUser IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(membershipUser.Email) Then
                        email = membershipUser.Email
                    End If
                Catch

                End Try
            End If

            If String.IsNullOrWhiteSpace(email) OrElse Not email.Contains("@") Then
                MyMsg.W("Não foi possível determinar o endereço de e-mail. Contacte o administrador.", "Aviso")
                Return
            End If

            ' Gera código e expiração (10 minutos)
            _emailCode = _mfaService.GenerateEmailCode()
            ' Each send or resend replaces both code and expiry, so only the latest code is
            ' accepted. Sent at 14:00:00, it is accepted through 14:10:00, because the check below
            ' uses a strict >.
            _emailCodeExpiry = DateTime.Now.AddMinutes(10)

            Dim assunto As String = "Código de verificação MFA"
            Dim corpo As String = $"<p>O seu código de verificação MFA é:</p>" &
                                  $"<h2 style='letter-spacing:6px;'>{_emailCode}</h2>" &
                                  $"<p>Este código é válido por <strong>10 minutos</strong>.</p>" &
                                  $"<p>Se não solicitou este código, ignore este e-mail.</p>"

            ' The host returns an error text. Null or whitespace means success; anything else is
            ' shown as a send failure.
            Dim erro As String = MfaCallBacks.OnSendEmail.Invoke(email, assunto, corpo)

            If String.IsNullOrWhiteSpace(erro) Then
                Dim maskedEmail As String = MascararEmail(email)
                lblEmailStatus.Text = $"✉️ Código enviado para {maskedEmail}. Válido por 10 min."
                lblEmailStatus.ForeColor = Drawing.Color.FromArgb(40, 167, 69)
                btnEnviarCodigoEmail.Text = "🔄 Reenviar código"
                txtCodigoValidacao.Focus()
            Else
                lblEmailStatus.Text = "❌ Erro ao enviar e-mail. Tente novamente."
                lblEmailStatus.ForeColor = Drawing.Color.Red
                ' Clearing the code on a failed send means no earlier code can be validated until
                ' a send succeeds. The expiry is left as is, but an empty code already blocks
                ' validation.
                _emailCode = Nothing
            End If

        Catch ex As Exception
            MyMsg.W($"Erro ao enviar código por e-mail: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Mascara email para exibição segura (ex: "j***@gmail.com")
    ''' </summary>
    Private Shared Function MascararEmail(email As String) As String
        If String.IsNullOrWhiteSpace(email) Then Return ""
        Dim parts = email.Split("@"c)
        ' Addresses with no "@" or with more than one are returned unmasked.
        If parts.Length <> 2 Then Return email
        Dim local As String = parts(0)
        ' Only the local part is masked. "joana" becomes "j***a", and "ab" becomes "**" so that
        ' short names reveal nothing.
        Dim masked As String = If(local.Length > 2,
            $"{local(0)}***{local(local.Length - 1)}",
            New String("*"c, local.Length))
        Return $"{masked}@{parts(1)}"
    End Function

    ''' <summary>
    ''' Copia a Secret Key para a área de trabalho (WebGUI moderno)
    ''' </summary>
    Private Sub btnCopiarSecretKey_Click(sender As Object, e As EventArgs) Handles btnCopiarSecretKey.Click
        Try
            If Not String.IsNullOrEmpty(txtSecretKey.Text) Then
                ' Usa o componente CopyToClipboard do WebGUI
                If _clipboardHelper IsNot Nothing Then
                    ' The copy result arrives later through CopyEnded, which shows the success or
                    ' manual-copy message.
                    _clipboardHelper.SetMenuItemClientAction(btnCopiarSecretKey, txtSecretKey.Text)
                Else
                    ' Fallback: Mostra a chave para copiar manualmente
                    MyMsg.W("Secret Key: " & txtSecretKey.Text & vbCrLf & vbCrLf &
                       "⚠️ IMPORTANTE: Copie e guarde esta chave num local seguro!",
                       "Secret Key")
                End If
            End If

        Catch ex As Exception
            MyMsg.W($"Erro ao copiar: {ex.Message}", "Erro")
        End Try
    End Sub
    ''' <summary>
    ''' Valida o código MFA inserido pelo utilizador
    ''' </summary>
    Private Sub btnValidarCodigo_Click(sender As Object, e As EventArgs) Handles btnValidarCodigo.Click
        Try
            Dim codigoDigitado = txtCodigoValidacao.Text.Trim()

            ' Validar formato do código (6 dígitos)
            If codigoDigitado.Length <> 6 Then
                MyMsg.W("O código deve ter 6 dígitos!", "Aviso")
                txtCodigoValidacao.Focus()
                Return
            End If

            ' Deteta que método foi escolhido
            Dim metodoEmail As Boolean = rbEmail.Checked

            If metodoEmail Then
                ' ── VALIDAÇÃO EMAIL ────────────────────────────────────────────
                If String.IsNullOrEmpty(_emailCode) Then
                    MyMsg.W("Envie primeiro o código para o seu e-mail.", "Aviso")
                    Return
                End If

                ' Local time is used both when setting and when checking the expiry, so the two
                ' stay consistent within this session.
                If DateTime.Now > _emailCodeExpiry Then
                    MyMsg.W("O código expirou. Por favor envie um novo código.", "Aviso")
                    _emailCode = Nothing
                    lblEmailStatus.Text = "⚠️ Código expirado. Envie um novo."
                    Return
                End If

                If codigoDigitado = _emailCode Then
                    ' Guarda método 'Email' na BD (sem secret key)
                    MfaDataService.SaveEmailMethod(_idUtilizador, _userNameLog, _userIp)
                    ' The flag must be set before Me.Close(). Otherwise FormClosing sees no
                    ' validation and also calls _onCancelado after the success callback.
                    _codigoValidado = True
                    ' The e-mail method has no secret. Callers receive empty SecretKey and
                    ' ProvisioningUri and must not treat them as a TOTP setup.
                    _onCodigoValidado?.Invoke(New MfaSetupResult() With {.SecretKey = "", .ProvisioningUri = ""})
                    Me.Close()
                Else
                    MyMsg.W("❌ Código inválido! Verifique o código enviado para o seu e-mail.", "Erro")
                    txtCodigoValidacao.Clear()
                    txtCodigoValidacao.Focus()
                End If
            Else
                ' ── VALIDAÇÃO App / TOTP ───────────────────────────────────────
                If _setupResult Is Nothing OrElse String.IsNullOrEmpty(_setupResult.SecretKey) Then
                    MyMsg.W("Gere o MFA primeiro!", "Aviso")
                    Return
                End If

                If _mfaService.VerifyMfaCode(_setupResult.SecretKey, codigoDigitado, 30) Then
                    ' Guarda método 'App' com secret key
                    MfaDataService.SaveSecretKey(_idUtilizador, _setupResult.SecretKey, _userNameLog, _userIp, "App")
                    ' Same order as the e-mail branch: set the flag after the save and before closing,
                    ' so that closing the form does not report a cancellation.
                    _codigoValidado = True
                    _onCodigoValidado?.Invoke(_setupResult)
                    Me.Close()
                Else
                    MyMsg.W("❌ Código MFA inválido!" & vbCrLf & vbCrLf &
                            "Verifique se:" & vbCrLf &
                            "• O código está correto" & vbCrLf &
                            "• A hora do dispositivo está sincronizada" & vbCrLf &
                            "• O código não expirou", "Erro")
                    txtCodigoValidacao.Clear()
                    txtCodigoValidacao.Focus()
                End If
            End If

        Catch ex As Exception
            MyMsg.W($"Erro ao validar código: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Permite apenas números no campo de validação
    ''' </summary>
    Private Sub txtCodigoValidacao_KeyPress(sender As Object, e As Gizmox.WebGUI.Forms.KeyPressEventArgs) _
        Handles txtCodigoValidacao.KeyPress
        ' Backspace is let through so the user can correct input; every other non-digit key is
        ' dropped.
        If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Ao fechar o form sem validar
    ''' </summary>
    Private Sub SetupMFA_FormClosing(sender As Object, e As Gizmox.WebGUI.Forms.FormClosingEventArgs) _
    Handles MyBase.FormClosing
        ' This runs on every close without a successful validation, whatever triggered the close.
        ' The caller gets exactly one of the two callbacks.
        If Not _codigoValidado AndAlso _onCancelado IsNot Nothing Then
            _onCancelado.Invoke()
        End If
    End Sub

End Class
