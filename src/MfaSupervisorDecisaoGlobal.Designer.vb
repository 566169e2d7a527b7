<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MfaSupervisorDecisaoGlobal
    Inherits InovarMais.Core.Web.FormBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitulo = New Gizmox.WebGUI.Forms.Label()
        Me.panelMensagem = New Gizmox.WebGUI.Forms.Panel()
        Me.lblMensagem = New Gizmox.WebGUI.Forms.Label()
        Me.lblExplicacao = New Gizmox.WebGUI.Forms.Label()
        Me.panelBotoes = New Gizmox.WebGUI.Forms.Panel()
        Me.btnSim = New Gizmox.WebGUI.Forms.Button()
        Me.btnNao = New Gizmox.WebGUI.Forms.Button()
        Me.panelMensagem.SuspendLayout()
        Me.panelBotoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.lblTitulo.Location = New System.Drawing.Point(10, 15)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(460, 28)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "🔐 Configuração de MFA para Supervisores"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelMensagem
        '
        Me.panelMensagem.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.panelMensagem.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.panelMensagem.Controls.Add(Me.lblMensagem)
        Me.panelMensagem.Controls.Add(Me.lblExplicacao)
        Me.panelMensagem.Location = New System.Drawing.Point(10, 55)
        Me.panelMensagem.Name = "panelMensagem"
        Me.panelMensagem.Size = New System.Drawing.Size(460, 130)
        Me.panelMensagem.TabIndex = 1
        '
        'lblMensagem
        '
        Me.lblMensagem.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblMensagem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(112, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.lblMensagem.Location = New System.Drawing.Point(10, 10)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(440, 50)
        Me.lblMensagem.TabIndex = 0
        Me.lblMensagem.Text = "Deseja ativar a obrigatoriedade de utilizar MFA para" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "todos os supe" & _
    "rvisores do Inovar Alunos?"
        Me.lblMensagem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblExplicacao
        '
        Me.lblExplicacao.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Italic)
        Me.lblExplicacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.lblExplicacao.Location = New System.Drawing.Point(10, 70)
        Me.lblExplicacao.Name = "lblExplicacao"
        Me.lblExplicacao.Size = New System.Drawing.Size(440, 50)
        Me.lblExplicacao.TabIndex = 1
        Me.lblExplicacao.Text = "⚠️ Esta decisão aplica-se a todos os supervisores e apenas será apresentada uma vez" & _
    "." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Após a decisão, não será possível alterar aqui — utilize as Configurações de MFA." & _
    ""
        Me.lblExplicacao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelBotoes
        '
        Me.panelBotoes.Controls.Add(Me.btnSim)
        Me.panelBotoes.Controls.Add(Me.btnNao)
        Me.panelBotoes.Location = New System.Drawing.Point(10, 200)
        Me.panelBotoes.Name = "panelBotoes"
        Me.panelBotoes.Size = New System.Drawing.Size(460, 50)
        Me.panelBotoes.TabIndex = 2
        '
        'btnSim
        '
        Me.btnSim.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.btnSim.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSim.ForeColor = System.Drawing.Color.White
        Me.btnSim.Location = New System.Drawing.Point(80, 10)
        Me.btnSim.Name = "btnSim"
        Me.btnSim.Size = New System.Drawing.Size(120, 32)
        Me.btnSim.TabIndex = 0
        Me.btnSim.Text = "✅ Sim"
        '
        'btnNao
        '
        Me.btnNao.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.btnNao.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnNao.ForeColor = System.Drawing.Color.White
        Me.btnNao.Location = New System.Drawing.Point(260, 10)
        Me.btnNao.Name = "btnNao"
        Me.btnNao.Size = New System.Drawing.Size(120, 32)
        Me.btnNao.TabIndex = 1
        Me.btnNao.Text = "❌ Não"
        '
        'MfaSupervisorDecisaoGlobal
        '
        Me.Controls.Add(Me.panelBotoes)
        Me.Controls.Add(Me.panelMensagem)
        Me.Controls.Add(Me.lblTitulo)
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Size = New System.Drawing.Size(480, 270)
        Me.StartPosition = Gizmox.WebGUI.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuração de MFA – Supervisores"
        Me.panelMensagem.ResumeLayout(False)
        Me.panelBotoes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTitulo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents panelMensagem As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblMensagem As Gizmox.WebGUI.Forms.Label
    Friend WithEvents lblExplicacao As Gizmox.WebGUI.Forms.Label
    Friend WithEvents panelBotoes As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnSim As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnNao As Gizmox.WebGUI.Forms.Button
End Class
