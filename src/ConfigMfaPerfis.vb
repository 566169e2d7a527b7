Imports Gizmox.WebGUI.Forms
Imports InovarServices.GLOBAL_

Public Class ConfigMfaPerfis

    ''' <summary>
    ''' Perfis SEMPRE obrigatórios - sem checkbox
    ''' </summary>
    Private Shared ReadOnly PerfisObrigatorios As String() = New String() {}
    
    Private Shared Function IsPerfilSempreObrigatorio(nomePerfil As String) As Boolean
        ' Exact, case-sensitive name match. An empty list makes every profile editable.
        Return PerfisObrigatorios.Contains(nomePerfil)
    End Function
    
    ''' <summary>
    ''' Classe auxiliar para armazenar configuração de perfil MFA
    ''' </summary>
    Private Class PerfilMfaConfig
        Public Property IdPerfil As Integer
        Public Property NomePerfil As String
        Public Property MfaObrigatorio As Boolean
    End Class

    Private ReadOnly _userNameLog As String
    Private ReadOnly _userIp As String

    ' Lista de perfis bind ao DataGridView
    Private _perfisData As New List(Of PerfilMfaConfig)
    Private _idAplicacao As Integer


    Public Sub New(ByVal userNameLog As String, ByVal userIp As String)

        MyBase.New()

        ' A blank or whitespace-only value also throws ArgumentNullException. Both values are
        ' stored with every save.
        If String.IsNullOrWhiteSpace(userNameLog) Then Throw New ArgumentNullException("userNameLog", "UserNameLog é obrigatório")
        If String.IsNullOrWhiteSpace(userIp) Then Throw New ArgumentNullException("userIp", "UserIp é obrigatório")

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _userNameLog = userNameLog
        _userIp = userIp

    End Sub

    ''' <summary>
    ''' Carrega a configuração MFA para uma aplicação
    ''' </summary>
    Public Sub Populate(idAplicacao As Integer)
        ' Kept so that a save can reload the same application.
        _idAplicacao = idAplicacao
        CarregarPerfis(_idAplicacao)
        AtualizarCheckboxSelecionarTudo()
        CarregarLogsDecisaoGlobal()
    End Sub

    ''' <summary>
    ''' Carrega perfis e estado MFA obrigatório
    ''' </summary>
    Private Sub CarregarPerfis(idAplicacao As Integer)
        Try
            _perfisData.Clear()
            dgvPerfis.Rows.Clear()

            ' Carrega todos os perfis disponíveis
            Dim todosPerfis As List(Of MFA.PerfilInfo) = MFA.MfaConfigService.GetAllPerfisDisponiveis(idAplicacao)

            ' Carrega perfis com MFA obrigatório já configurado
            Dim perfisConfigurados As List(Of InovarDal.UtilizadoresOrmModel.MfaPerfilObrigatorio) = MFA.MfaConfigService.GetAllPerfisConfigurados()

            ' Mescla: marca como obrigatório se estiver na lista de configurados
            For Each perfil As MFA.PerfilInfo In todosPerfis
                ' Configured entries are matched by IdPerfil only, with no application filter. If
                ' an id appears more than once, the first entry wins. A profile with no entry is
                ' loaded as optional.
                Dim perfilConfig As InovarDal.UtilizadoresOrmModel.MfaPerfilObrigatorio = perfisConfigurados.FirstOrDefault(Function(x) x.IdPerfil = perfil.Id)
                
                ' Verifica se é um perfil SEMPRE obrigatório
                Dim isPerfilFixo As Boolean = IsPerfilSempreObrigatorio(perfil.Nome)
                
                ' Fixed profiles are shown as obligatory whatever value is stored for them.
                Dim isObrigatorio As Boolean = isPerfilFixo OrElse (perfilConfig IsNot Nothing AndAlso perfilConfig.IsObrigatorio)
                

                ' Se for perfil fixo, apenas marca como obrigatório e será read-only
                dgvPerfis.Rows.Add(perfil.Nome, isObrigatorio)
                
                ' Aplica estilo visual diferente para perfis fixos
                ' Rows cannot be added by the user, so the last row is always the one just added.
                Dim row As DataGridViewRow = dgvPerfis.Rows(dgvPerfis.Rows.Count - 1)
                ' Fixed rows are marked ReadOnly, which also keeps them out of select-all and out
                ' of the select-all count.
                If isPerfilFixo Then
                    ' Desabilita edição da célula e adiciona estilo visual
                    row.Cells(colMfaObrigatorio.Index).ReadOnly = True
                    row.DefaultCellStyle.BackColor = Drawing.Color.FromArgb(255, 243, 205) ' Amarelo claro
                    row.DefaultCellStyle.ForeColor = Drawing.Color.FromArgb(133, 100, 4) ' Marrom escuro
                End If

                Dim perfilCfg As New PerfilMfaConfig With {
                    .IdPerfil = perfil.Id,
                    .NomePerfil = perfil.Nome,
                    .MfaObrigatorio = isObrigatorio
                }

                ' The save step reads the profile id from this Tag rather than matching by
                ' position, so each row stays linked to its own profile.
                row.Tag = perfilCfg
                _perfisData.Add(perfilCfg)
            Next

            AtualizarContador()
            AtualizarCheckboxSelecionarTudo()

        Catch ex As Exception
            ' Rows added before the failure stay in the grid.
            MyMsg.W($"Erro ao carregar perfis: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza o contador de perfis com MFA obrigatório
    ''' </summary>
    Private Sub AtualizarContador()
        Dim totalObrigatorio As Integer = 0
        For Each row As DataGridViewRow In dgvPerfis.Rows
            ' This counts every row, fixed ones included, and a null cell counts as optional.
            If Not row.IsNewRow AndAlso row.Cells(colMfaObrigatorio.Index).Value IsNot Nothing AndAlso CBool(row.Cells(colMfaObrigatorio.Index).Value) Then
                totalObrigatorio += 1
            End If
        Next

        ' With 5 rows and 2 checked, this shows "Total: 5 perfis | 2 com MFA obrigatório".
        lblTotal.Text = $"Total: {dgvPerfis.Rows.Count} perfis | {totalObrigatorio} com MFA obrigatório"
    End Sub

    ''' <summary>
    ''' Grava as alterações de configuração MFA
    ''' </summary>
    Private Sub btnGravar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGravar.Click
        Try
            For Each row As DataGridViewRow In dgvPerfis.Rows
                If Not row.IsNewRow Then
                    Dim perfilCfg As PerfilMfaConfig = TryCast(row.Tag, PerfilMfaConfig)
                    If perfilCfg IsNot Nothing Then
                        Dim idPerfil As Integer = perfilCfg.IdPerfil
                        Dim nomePerfil As String = perfilCfg.NomePerfil

                        ' The saved value comes from the grid cell, not from the row's
                        ' PerfilMfaConfig, whose MfaObrigatorio keeps the value it had at load
                        ' time. An empty cell saves as False.
                        Dim mfaObrigatorio As Boolean = If(row.Cells(colMfaObrigatorio.Index).Value IsNot Nothing, CBool(row.Cells(colMfaObrigatorio.Index).Value), False)

                        ' Garante que os perfis sempre obrigatórios permanecem obrigatórios
                        If IsPerfilSempreObrigatorio(nomePerfil) Then
                            ' Fixed profiles are forced back to obligatory even if their cell was
                            ' changed.
                            mfaObrigatorio = True
                        End If

                        ' Ids of zero or less are skipped and never saved.
                        If idPerfil > 0 Then
                            ' Every row is written, not just the changed ones. If one call throws,
                            ' the rows already written stay saved, the error is shown, and the
                            ' grid is not reloaded.
                            MFA.MfaConfigService.SetPerfilMfaObrigatorio(idPerfil, mfaObrigatorio, _userNameLog, _userIp)
                        End If
                    End If
                End If
            Next

            MyMsg.W("Configurações gravadas com sucesso!", "Sucesso")

            ' Recarrega para garantir sincronização
            CarregarPerfis(_idAplicacao)

        Catch ex As Exception
            MyMsg.W($"Erro ao gravar configurações: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Selecionar ou desselecionar todos os perfis
    ''' </summary>
    Private Sub chkSelecionarTudo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelecionarTudo.CheckedChanged
        Try
            Dim selecionar As Boolean = chkSelecionarTudo.Checked

            For Each row As DataGridViewRow In dgvPerfis.Rows
                ' ReadOnly rows keep their value, so fixed profiles stay obligatory.
                If Not row.IsNewRow AndAlso Not row.Cells(colMfaObrigatorio.Index).ReadOnly Then
                    row.Cells(colMfaObrigatorio.Index).Value = selecionar
                End If
            Next

            AtualizarContador()

        Catch ex As Exception
            MyMsg.W($"Erro ao selecionar todos: {ex.Message}", "Erro")
        End Try
    End Sub

    ''' <summary>
    ''' Detecta mudanças no status MFA obrigatório
    ''' </summary>
    Private Sub dgvPerfis_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvPerfis.CellValueChanged
        ' A negative RowIndex is the header. Only the MFA column affects the totals.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = colMfaObrigatorio.Index Then
            AtualizarContador()
            AtualizarCheckboxSelecionarTudo()
        End If
    End Sub

    ''' <summary>
    ''' Manipula seleção de linha
    ''' </summary>
    Private Sub dgvPerfis_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPerfis.SelectionChanged
    End Sub

    ''' <summary>
    ''' Carrega e exibe o histórico de decisões globais MFA
    ''' </summary>
    Private Sub CarregarLogsDecisaoGlobal()
        Try
            lstDecisaoGlobal.Items.Clear()

            ' Obter logs de decisão global
            Dim logs As List(Of InovarDal.UtilizadoresOrmModel.UtilizadorMfaLog) = MFA.MfaLogService.GetLogsDecisaoGlobal()

            ' Verificar se há logs
            If logs Is Nothing OrElse logs.Count = 0 Then
                lstDecisaoGlobal.Items.Add("(Nenhuma decisão global registada)")
                Return
            End If

            ' Obter nomes de usuários
            Dim userNames As Dictionary(Of Integer, String) = MFA.MfaLogService.GetLoginsUtilizadores(logs.Select(Function(l) l.FK_Utilizador).ToList())

            ' Formatar e adicionar logs
            For Each log As InovarDal.UtilizadoresOrmModel.UtilizadorMfaLog In logs
                ' ✅/❌ status
                Dim statusSymbol As String = If(log.Success, "✅", "❌")

                ' Nome de usuário
                Dim userName As String = If(userNames.ContainsKey(log.FK_Utilizador), userNames(log.FK_Utilizador), "?")

                Dim statusText As String = $"{statusSymbol} {log.LogDate:dd/MM/yyyy HH:mm}  [{userName}]"

                ' Adicionar notas se disponível
                If Not String.IsNullOrEmpty(log.Notes) Then
                    statusText &= $"  –  {log.Notes}"
                End If

                ' Adicionar IP se disponível
                If Not String.IsNullOrEmpty(log.IpAddress) Then
                    statusText &= $"  [IP: {log.IpAddress}]"
                End If

                lstDecisaoGlobal.Items.Add(statusText)
            Next

        Catch ex As Exception
            ' Se houver erro, continuar sem mostrar o histórico
            lstDecisaoGlobal.Items.Clear()
            ' On failure the list shows only the error, and the rest of the screen stays usable.
            lstDecisaoGlobal.Items.Add($"Erro ao carregar histórico: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza o estado do checkbox "Selecionar Tudo" baseado no estado atual das linhas
    ''' </summary>
    Private Sub AtualizarCheckboxSelecionarTudo()
        Try
            Dim totalLinhas As Integer = 0
            Dim linhasObrigatorias As Integer = 0

            For Each row As DataGridViewRow In dgvPerfis.Rows
                ' Only editable rows are counted, so fixed profiles never affect the select-all
                ' state.
                If Not row.IsNewRow AndAlso Not row.Cells(colMfaObrigatorio.Index).ReadOnly Then
                    totalLinhas += 1
                    If row.Cells(colMfaObrigatorio.Index).Value IsNot Nothing AndAlso CBool(row.Cells(colMfaObrigatorio.Index).Value) Then
                        linhasObrigatorias += 1
                    End If
                End If
            Next

            ' Checked exactly when every editable row is; set without rewriting the rows.
            RemoveHandler chkSelecionarTudo.CheckedChanged, AddressOf chkSelecionarTudo_CheckedChanged
            chkSelecionarTudo.Checked = totalLinhas > 0 AndAlso linhasObrigatorias = totalLinhas
            AddHandler chkSelecionarTudo.CheckedChanged, AddressOf chkSelecionarTudo_CheckedChanged

        Catch ex As Exception
            ' Silenciar erro - apenas para atualizar o estado visual
        End Try
    End Sub

    Private Sub lblInstrucoes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInstrucoes.Click

    End Sub
End Class
