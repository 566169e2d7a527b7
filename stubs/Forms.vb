' Stand-in for Visual WebGUI's Gizmox.WebGUI.Forms, which is not to be had: each control is the Windows Forms
' control of the same name, with what Visual WebGUI has that Windows Forms lacks and the dialogs use.

Imports System.IO
Imports Gizmox.WebGUI.Common.Interfaces
Imports Gizmox.WebGUI.Common.Resources
Imports SWF = System.Windows.Forms

Namespace Gizmox.WebGUI.Forms

    ''' <summary>
    ''' What carries a client action.
    ''' </summary>
    Public Interface Component
        Property ClientAction As RegisteredClientAction
    End Interface

    Public Interface Control
        Inherits Component
    End Interface

    Public Delegate Sub FormClosingEventHandler(sender As Object, e As FormClosingEventArgs)
    Public Delegate Sub KeyPressEventHandler(sender As Object, e As KeyPressEventArgs)
    Public Delegate Sub KeyEventHandler(sender As Object, e As KeyEventArgs)
    Public Delegate Sub DataGridViewCellEventHandler(sender As Object, e As DataGridViewCellEventArgs)

    Public Class FormClosingEventArgs
        Inherits SWF.FormClosingEventArgs
        Public Sub New(closeReason As SWF.CloseReason, cancel As Boolean)
            MyBase.New(closeReason, cancel)
        End Sub
    End Class

    Public Class KeyPressEventArgs
        Inherits SWF.KeyPressEventArgs
        Public Sub New(keyChar As Char)
            MyBase.New(keyChar)
        End Sub
    End Class

    Public Class KeyEventArgs
        Inherits SWF.KeyEventArgs
        Public Sub New(keyData As SWF.Keys)
            MyBase.New(keyData)
        End Sub
    End Class

    Public Class DataGridViewCellEventArgs
        Inherits SWF.DataGridViewCellEventArgs
        Public Sub New(columnIndex As Integer, rowIndex As Integer)
            MyBase.New(columnIndex, rowIndex)
        End Sub
    End Class

    Public Class Form
        Inherits SWF.Form

        Public Shadows Event FormClosing As FormClosingEventHandler

        ''' <summary>
        ''' As in Visual WebGUI, the form is shown and the call returns at once: the caller hears of the
        ''' outcome through the form's events and callbacks.
        ''' </summary>
        Public Shadows Sub ShowDialog()
            Show()
        End Sub

        ''' <summary>
        ''' A dialog's size, width and height are those of its content, as in the browser.
        ''' </summary>
        Public Shadows Property Size As Drawing.Size
            Get
                Return ClientSize
            End Get
            Set(value As Drawing.Size)
                ClientSize = value
            End Set
        End Property

        Public Shadows Property Width As Integer
            Get
                Return ClientSize.Width
            End Get
            Set(value As Integer)
                ClientSize = New Drawing.Size(value, ClientSize.Height)
            End Set
        End Property

        Public Shadows Property Height As Integer
            Get
                Return ClientSize.Height
            End Get
            Set(value As Integer)
                ClientSize = New Drawing.Size(ClientSize.Width, value)
            End Set
        End Property

        Public Property CloseBox As Boolean
            Get
                Return ControlBox
            End Get
            Set(value As Boolean)
                ControlBox = value
            End Set
        End Property

        Protected Overrides Sub OnFormClosing(e As SWF.FormClosingEventArgs)
            Dim args As New FormClosingEventArgs(e.CloseReason, e.Cancel)
            RaiseEvent FormClosing(Me, args)
            e.Cancel = args.Cancel
            MyBase.OnFormClosing(e)
        End Sub
    End Class

    Public Class UserControl
        Inherits SWF.UserControl

        ''' <summary>
        ''' Receives the events that the browser raises at this control.
        ''' </summary>
        Protected Overridable Sub FireEvent(objEvent As IEvent)
        End Sub

        Friend Sub RaiseClientEvent(type As String)
            FireEvent(New ClientEvent(type))
        End Sub

        Private Class ClientEvent
            Implements IEvent
            Private ReadOnly _type As String
            Public Sub New(type As String)
                _type = type
            End Sub
            Public ReadOnly Property Type As String Implements IEvent.Type
                Get
                    Return _type
                End Get
            End Property
        End Class
    End Class

    ''' <summary>
    ''' Script that the browser runs when the control carrying it is clicked, then reports to its owner.
    ''' </summary>
    Public Class RegisteredClientAction
        Private ReadOnly _owner As UserControl
        Private ReadOnly _id As String
        Private ReadOnly _argument As String

        Private Sub New(owner As UserControl, id As String, argument As String)
            _owner = owner
            _id = id
            _argument = argument
        End Sub

        Public Shared Function CreateWithId(owner As UserControl, id As String, argument As String) As RegisteredClientAction
            Return New RegisteredClientAction(owner, id, argument)
        End Function

        ''' <summary>
        ''' Plays the browser's part: "copyToClipboard" puts the argument on the clipboard and reports whether
        ''' the clipboard took it.
        ''' </summary>
        Friend Sub Run()
            If _id <> "copyToClipboard" Then Return
            Dim result As String = "copyToClipboardResultSucess"
            Try
                SWF.Clipboard.SetText(_argument)
            Catch
                result = "copyToClipboardResultFailed"
            End Try
            _owner.RaiseClientEvent(result)
        End Sub
    End Class

    Public Class Button
        Inherits SWF.Button
        Implements Control

        Public Property CustomStyle As String
        Public Property ClientAction As RegisteredClientAction Implements Component.ClientAction

        ''' <summary>
        ''' The click handlers run first, then the client action that they may have set.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            ClientAction?.Run()
        End Sub
    End Class

    Public Class TextBox
        Inherits SWF.TextBox

        Public Shadows Event KeyPress As KeyPressEventHandler
        ''' <summary>
        ''' Enter pressed in the box.
        ''' </summary>
        Public Event EnterKeyDown As KeyEventHandler

        Protected Overrides Sub OnKeyPress(e As SWF.KeyPressEventArgs)
            Dim args As New KeyPressEventArgs(e.KeyChar)
            RaiseEvent KeyPress(Me, args)
            e.Handled = args.Handled
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(e As SWF.KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = SWF.Keys.Enter Then RaiseEvent EnterKeyDown(Me, New KeyEventArgs(e.KeyData))
        End Sub
    End Class

    Public Class PictureBox
        Inherits SWF.PictureBox

        Private _image As ResourceHandle

        ''' <summary>
        ''' The resource whose image bytes the box shows.
        ''' </summary>
        Public Shadows Property Image As ResourceHandle
            Get
                Return _image
            End Get
            Set(value As ResourceHandle)
                _image = value
                MyBase.Image = If(value Is Nothing, Nothing, Drawing.Image.FromStream(New MemoryStream(value.Data)))
            End Set
        End Property
    End Class

    Public Class DataGridView
        Inherits SWF.DataGridView

        Public Shadows Event CellValueChanged As DataGridViewCellEventHandler
        Public Property UseInternalPaging As Boolean

        Public Sub New()
            ' Rows are clones of the template, so the grid's rows are of this library's row type.
            RowTemplate = New DataGridViewRow()
        End Sub

        Protected Overrides Sub OnCellValueChanged(e As SWF.DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            RaiseEvent CellValueChanged(Me, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub

        ''' <summary>
        ''' A click on a check box changes its value at once, as in the browser.
        ''' </summary>
        Protected Overrides Sub OnCellContentClick(e As SWF.DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If TypeOf CurrentCell Is SWF.DataGridViewCheckBoxCell Then CommitEdit(SWF.DataGridViewDataErrorContexts.Commit)
        End Sub
    End Class

    Public Class DataGridViewRow
        Inherits SWF.DataGridViewRow
    End Class

    Public Class DataGridViewCellStyle
        Inherits SWF.DataGridViewCellStyle
    End Class

    Public Class DataGridViewColumn
        Inherits SWF.DataGridViewColumn
        Public Sub New(cellTemplate As SWF.DataGridViewCell)
            MyBase.New(cellTemplate)
        End Sub
    End Class

    Public Class DataGridViewTextBoxColumn
        Inherits DataGridViewColumn
        Public Sub New()
            MyBase.New(New SWF.DataGridViewTextBoxCell())
        End Sub
    End Class

    Public Class DataGridViewCheckBoxColumn
        Inherits DataGridViewColumn
        Public Sub New()
            MyBase.New(New SWF.DataGridViewCheckBoxCell())
        End Sub
    End Class

    Public Class Label
        Inherits SWF.Label
    End Class

    Public Class Panel
        Inherits SWF.Panel
    End Class

    Public Class GroupBox
        Inherits SWF.GroupBox
    End Class

    Public Class ListBox
        Inherits SWF.ListBox
    End Class

    Public Class CheckBox
        Inherits SWF.CheckBox
    End Class

    Public Class RadioButton
        Inherits SWF.RadioButton
    End Class

    Public Class DateTimePicker
        Inherits SWF.DateTimePicker
    End Class

    Public Class ToolTip
        Inherits SWF.ToolTip
    End Class

    Public Class Timer
        Inherits SWF.Timer
        Public Sub New(container As ComponentModel.IContainer)
            MyBase.New(container)
        End Sub
    End Class

End Namespace
