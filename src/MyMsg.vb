''' <summary>
''' Opens modal dialogs through static overloads: W shows a message with one OK button, and YN asks
''' yes or no. Each shorter overload fills in the defaults and hands off to one full overload; the
''' defaults are the title "AVISO", a 320 by 205 size, no callbacks and, for YN, no close button. W
''' ends in the five-argument version, which fills a MyOwnMessageBox. YN ends either in the version
''' taking plain actions or in the one taking Action(Of Object) with a parameter for each button,
''' and both fill a MyYesOrNoMessageBox.
''' </summary>
Friend Class MyMsg

    ''' <summary>
    ''' Default width and height for every overload that is not given a size.
    ''' </summary>
    Private Const W_WIDTH As Integer = 320
    Private Const W_HEIGHT As Integer = 205

    Friend Shared Sub W(body As String, subject As String)
        W(body, subject, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub W(body As String, closed As Action)
        W(body, "AVISO", closed, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub W(body As String)
        W(body, "AVISO", Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub W(body As String, width As Integer, height As Integer)
        W(body, "AVISO", Nothing, width, height)
    End Sub


    ''' <summary>
    ''' The lines are joined before display: with the default separator, {"a","b"} becomes "a", a
    ''' line break and "b", and an empty sequence gives an empty message.
    ''' </summary>
    Friend Shared Sub W(body As IEnumerable(Of String), Optional separator As String = vbNewLine)
        W(String.Join(separator, body), "AVISO", Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub W(body As String, subject As String, closed As Action)
        W(body, subject, closed, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub W(body As String, subject As String, closed As Action, width As Integer, height As Integer)
        Dim mob As New MyOwnMessageBox
        mob.SetMessage(body)
        mob.SetTitle(subject)
        mob.Height = height
        mob.Width = width
        ' The closed action is attached to FormClosed before ShowDialog, so it runs whenever the
        ' box closes, including through its OK button; the event arguments are dropped.
        If Not closed Is Nothing Then AddHandler mob.FormClosed, Sub() closed.Invoke()

        mob.ShowDialog()
    End Sub



    Friend Shared Sub YN(body As String, showCloseButton As Boolean, yes As Action, no As Action)
        YN(body, "AVISO", showCloseButton, yes, no, W_WIDTH, W_HEIGHT)
    End Sub

    Friend Shared Sub YN(body As String, subject As String, showCloseButton As Boolean, yes As Action)
        YN(body, subject, showCloseButton, yes, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, showCloseButton As Boolean, yes As Action)
        YN(body, "AVISO", showCloseButton, yes, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, subject As String, yes As Action)
        YN(body, subject, False, yes, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, subject As String, yes As Action, no As Action)
        YN(body, subject, False, yes, no, W_WIDTH, W_HEIGHT)
    End Sub

    ''' <summary>
    ''' This overload always hides the close button.
    ''' </summary>
    Friend Shared Sub YN(body As String, subject As String, yes As Action, no As Action, width As Integer, height As Integer)
        YN(body, subject, False, yes, no, width, height)
    End Sub


    Friend Shared Sub YN(body As String, yes As Action, no As Action)
        YN(body, "AVISO", False, yes, no, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, yes As Action)
        YN(body, "AVISO", False, yes, Nothing, W_WIDTH, W_HEIGHT)
    End Sub

    Friend Shared Sub YN(body As String, yes As Action, width As Integer, height As Integer)
        YN(body, "AVISO", False, yes, Nothing, width, height)
    End Sub


    Friend Shared Sub YN(body As String, subject As String, showCloseButton As Boolean, yes As Action, no As Action)
        YN(body, subject, showCloseButton, yes, no, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, subject As String, showCloseButton As Boolean, yes As Action, no As Action, width As Integer, height As Integer)
        Dim mob As New MyYesOrNoMessageBox
        mob._ConteudoMensagem = body
        mob._TituloMensagem = subject
        ' CloseBox follows showCloseButton, so with False the title bar offers no close button.
        mob.CloseBox = showCloseButton
        mob.Width = width
        mob.Height = height


        ' AddressOf on Invoke binds each action to its button event with the event arguments
        ' dropped; a Nothing action leaves that button with no handler from the caller.
        If Not yes Is Nothing Then AddHandler mob.BotaoSimClicked, AddressOf yes.Invoke
        If Not no Is Nothing Then AddHandler mob.BotaoNaoClicked, AddressOf no.Invoke
        mob.ShowDialog()
    End Sub


    ''' <summary>
    ''' The Action(Of Object) overloads mirror the plain ones; those given no no action or no
    ''' no_param pass Nothing for it.
    ''' </summary>
    Friend Shared Sub YN(body As String, showCloseButton As Boolean, yes As Action(Of Object), yes_param As Object, no As Action(Of Object), no_param As Object)
        YN(body, "AVISO", showCloseButton, yes, yes_param, no, no_param, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, subject As String, showCloseButton As Boolean, yes As Action(Of Object), yes_param As Object)
        YN(body, subject, showCloseButton, yes, yes_param, Nothing, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, showCloseButton As Boolean, yes As Action(Of Object), yes_param As Object)
        YN(body, "AVISO", showCloseButton, yes, yes_param, Nothing, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, subject As String, yes As Action(Of Object), yes_param As Object)
        YN(body, subject, False, yes, yes_param, Nothing, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, yes As Action(Of Object), yes_param As Object, no As Action(Of Object), no_param As Object)
        YN(body, "AVISO", False, yes, yes_param, no, no_param, W_WIDTH, W_HEIGHT)
    End Sub


    ''' <summary>
    ''' no is called with Nothing as its parameter, since this overload takes no no_param.
    ''' </summary>
    Friend Shared Sub YN(body As String, yes As Action(Of Object), yes_param As Object, no As Action(Of Object))
        YN(body, "AVISO", False, yes, yes_param, no, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, yes As Action(Of Object), yes_param As Object)
        YN(body, "AVISO", False, yes, yes_param, Nothing, Nothing, W_WIDTH, W_HEIGHT)
    End Sub


    Friend Shared Sub YN(body As String, yes As Action(Of Object), yes_param As Object, width As Integer, height As Integer)
        YN(body, "AVISO", False, yes, yes_param, Nothing, Nothing, width, height)
    End Sub


    ''' <summary>
    ''' Each handler keeps this call's own action and parameter, so dialogs open at once do not
    ''' share them.
    ''' </summary>
    Friend Shared Sub YN(body As String, subject As String, showCloseButton As Boolean, yes As Action(Of Object), yes_param As Object, no As Action(Of Object), no_param As Object, width As Integer, height As Integer)
        Dim mob As New MyYesOrNoMessageBox
        mob._ConteudoMensagem = body
        mob._TituloMensagem = subject
        mob.CloseBox = showCloseButton
        mob.Width = width
        mob.Height = height


        ' Parameters reach the actions unchanged, Nothing included; a Nothing action adds no
        ' handler for that button.
        If Not yes Is Nothing Then AddHandler mob.BotaoSimClicked, Sub() yes.Invoke(yes_param)
        If Not no Is Nothing Then AddHandler mob.BotaoNaoClicked, Sub() no.Invoke(no_param)
        mob.ShowDialog()
    End Sub


End Class
