' Gives controls a registered client action that copies a string on the browser side, then handles
' the result events sent back. The last text set is kept so a failed copy can show it in a warning
' for manual copying. Success, or failure with manual copy turned off, is reported through
' OnCopyEnded.
Imports Gizmox.WebGUI.Forms

Public Class CopyToClipboardControl
    Inherits UserControl


    Public Property ShowManualCopyOnFail As Boolean = True
    Public Property OnCopyEnded As Action(Of Boolean)

    Dim _textToCopy As String = ""

    Public Sub SetMenuItemClientAction(ctrl As Control, textToCopy As String)
        ' Each call overwrites this, so a later failure message shows the most recently set text.
        _textToCopy = textToCopy
        ctrl.ClientAction = GetClientAction(textToCopy)
    End Sub

    Private Function GetClientAction(textToCopy As String) As RegisteredClientAction
        Return RegisteredClientAction.CreateWithId(Me, "copyToClipboard", textToCopy)
    End Function

    Protected Overrides Sub FireEvent(ByVal objEvent As Gizmox.WebGUI.Common.Interfaces.IEvent)
        ' Event type strings must match the client exactly, including the spelling "Sucess".
        If (objEvent.Type = "copyToClipboardResultSucess") Then
            If OnCopyEnded IsNot Nothing Then
                OnCopyEnded.Invoke(True)
            End If
        ElseIf (objEvent.Type = "copyToClipboardResultFailed") Then
            ' When the manual-copy warning is shown, OnCopyEnded is not invoked.
            If ShowManualCopyOnFail = True Then
                'Teremos de propor copiar manualmente
                MyMsg.W("Não foi possível copiar automaticamente." + vbCrLf +
                         vbCrLf + "Texto: " + _textToCopy, "Copiar Manualmente")
            Else
                If OnCopyEnded IsNot Nothing Then
                    OnCopyEnded.Invoke(False)
                End If
            End If
        Else
            MyBase.FireEvent(objEvent)
        End If
    End Sub


End Class
