''' <summary>
''' A yes/no dialog: callers set the caption and message through write-only properties, subscribe to
''' BotaoSimClicked or BotaoNaoClicked, then show it; either button closes and disposes the form,
''' raises its event, then detaches every subscriber from both events.
''' </summary>
Public Class MyYesOrNoMessageBox
    Inherits InovarMais.Core.Web.FormBase

    <System.ComponentModel.Browsable(False)>
    Public WriteOnly Property _TituloMensagem As String
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public WriteOnly Property _ConteudoMensagem As String
        Set(value As String)
            lblMsg.Text = value
        End Set
    End Property

#Region "Events"
    Public Event BotaoNaoClicked()
    Public Event BotaoSimClicked()
#End Region
#Region "Buttons Clicked"
    ''' <summary>
    ''' Subscribers run only after the form is closed and disposed, and they are detached right
    ''' after they return.
    ''' </summary>
    Private Sub BtNao_Click(sender As Object, e As EventArgs) Handles BtNao.Click
        Me.Close()
        Me.Dispose()
        RaiseEvent BotaoNaoClicked()
        DisposeHandlers()
    End Sub

    Private Sub BtSim_Click(sender As Object, e As EventArgs) Handles BtSim.Click
        Me.Close()
        Me.Dispose()
        RaiseEvent BotaoSimClicked()
        DisposeHandlers()
    End Sub
#End Region
#Region "Dispose Handlers"
    Private Sub DisposeHandlers()

        ' BotaoNaoClickedEvent is the delegate field Visual Basic declares for the event; Nothing
        ' means no subscribers, otherwise each delegate in its invocation list is removed.
        If Not BotaoNaoClickedEvent Is Nothing Then
            For Each item As System.Delegate In BotaoNaoClickedEvent.GetInvocationList
                RemoveHandler BotaoNaoClicked, CType(item, BotaoNaoClickedEventHandler)
            Next
        End If

        If Not BotaoSimClickedEvent Is Nothing Then
            For Each item As System.Delegate In BotaoSimClickedEvent.GetInvocationList
                RemoveHandler BotaoSimClicked, CType(item, BotaoSimClickedEventHandler)
            Next
        End If

    End Sub
#End Region
End Class
