<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MfaExcecaoAviso
    Inherits InovarMais.Core.Web.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblIcone = New Gizmox.WebGUI.Forms.Label()
        Me.lblTitulo = New Gizmox.WebGUI.Forms.Label()
        Me.lblMensagem = New Gizmox.WebGUI.Forms.Label()
        Me.lblDetalheExpiracao = New Gizmox.WebGUI.Forms.Label()
        Me.lblDetalheMotivo = New Gizmox.WebGUI.Forms.Label()
        Me.lblSugestao = New Gizmox.WebGUI.Forms.Label()
        Me.btnTomeiConhecimento = New Gizmox.WebGUI.Forms.Button()
        Me.lblCountdown = New Gizmox.WebGUI.Forms.Label()
        Me.timerContagem = New Gizmox.WebGUI.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblIcone
        '
        Me.lblIcone.Font = New System.Drawing.Font("Segoe UI", 30.0!)
        Me.lblIcone.Location = New System.Drawing.Point(15, 15)
        Me.lblIcone.Name = "lblIcone"
        Me.lblIcone.Size = New System.Drawing.Size(60, 55)
        Me.lblIcone.TabIndex = 0
        Me.lblIcone.Text = "⚠" & ChrW(&HFE0F)
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitulo.Location = New System.Drawing.Point(82, 18)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(395, 50)
        Me.lblTitulo.TabIndex = 1
        Me.lblTitulo.Text = "Acesso com Exceção Temporária de MFA"
        '
        'lblMensagem
        '
        Me.lblMensagem.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblMensagem.Location = New System.Drawing.Point(15, 82)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(462, 45)
        Me.lblMensagem.TabIndex = 2
        Me.lblMensagem.Text = "Está a entrar sem autenticação de dois fatores (MFA) porque tem uma exceção tempo" & _
    "rária ativa."
        '
        'lblDetalheExpiracao
        '
        Me.lblDetalheExpiracao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblDetalheExpiracao.Location = New System.Drawing.Point(25, 135)
        Me.lblDetalheExpiracao.Name = "lblDetalheExpiracao"
        Me.lblDetalheExpiracao.Size = New System.Drawing.Size(450, 20)
        Me.lblDetalheExpiracao.TabIndex = 3
        '
        'lblDetalheMotivo
        '
        Me.lblDetalheMotivo.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblDetalheMotivo.Location = New System.Drawing.Point(25, 158)
        Me.lblDetalheMotivo.Name = "lblDetalheMotivo"
        Me.lblDetalheMotivo.Size = New System.Drawing.Size(450, 20)
        Me.lblDetalheMotivo.TabIndex = 4
        '
        'lblSugestao
        '
        Me.lblSugestao.Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Italic)
        Me.lblSugestao.ForeColor = System.Drawing.Color.Gray
        Me.lblSugestao.Location = New System.Drawing.Point(15, 188)
        Me.lblSugestao.Name = "lblSugestao"
        Me.lblSugestao.Size = New System.Drawing.Size(462, 35)
        Me.lblSugestao.TabIndex = 5
        Me.lblSugestao.Text = "Se já recuperou o acesso ao seu dispositivo de autenticação, contacte o administr" & _
    "ador para revogar a exceção."
        '
        'btnTomeiConhecimento
        '
        Me.btnTomeiConhecimento.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnTomeiConhecimento.Location = New System.Drawing.Point(91, 235)
        Me.btnTomeiConhecimento.Name = "btnTomeiConhecimento"
        Me.btnTomeiConhecimento.Size = New System.Drawing.Size(310, 35)
        Me.btnTomeiConhecimento.TabIndex = 6
        Me.btnTomeiConhecimento.Text = "Tomei conhecimento — Entrar"
        '
        'lblCountdown
        '
        Me.lblCountdown.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblCountdown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCountdown.Location = New System.Drawing.Point(91, 243)
        Me.lblCountdown.Name = "lblCountdown"
        Me.lblCountdown.Size = New System.Drawing.Size(310, 22)
        Me.lblCountdown.TabIndex = 7
        Me.lblCountdown.Text = "A entrar em 10 segundos..."
        Me.lblCountdown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCountdown.Visible = False
        '
        'timerContagem
        '
        Me.timerContagem.Enabled = False
        '
        'MfaExcecaoAviso
        '
        Me.Controls.Add(Me.lblCountdown)
        Me.Controls.Add(Me.btnTomeiConhecimento)
        Me.Controls.Add(Me.lblSugestao)
        Me.Controls.Add(Me.lblDetalheMotivo)
        Me.Controls.Add(Me.lblDetalheExpiracao)
        Me.Controls.Add(Me.lblMensagem)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.lblIcone)
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ControlBox = False
        Me.Size = New System.Drawing.Size(500, 290)
        Me.StartPosition = Gizmox.WebGUI.Forms.FormStartPosition.CenterParent
        Me.Text = "Aviso de Segurança — MFA"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblIcone As Gizmox.WebGUI.Forms.Label
    Friend WithEvents lblTitulo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents lblMensagem As Gizmox.WebGUI.Forms.Label
    Friend WithEvents lblDetalheExpiracao As Gizmox.WebGUI.Forms.Label
    Friend WithEvents lblDetalheMotivo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents lblSugestao As Gizmox.WebGUI.Forms.Label
    Friend WithEvents btnTomeiConhecimento As Gizmox.WebGUI.Forms.Button
    Friend WithEvents lblCountdown As Gizmox.WebGUI.Forms.Label
    Friend WithEvents timerContagem As Gizmox.WebGUI.Forms.Timer

End Class
