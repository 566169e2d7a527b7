Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports InovarDal
Imports OtpNet
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new SQLite file holding user 1 (joana, with e-mail) and user 2 (admin, without), the profiles
''' Alunos, Docentes and Supervisores of application 1 and Outro of application 2, and an OnSendEmail that keeps
''' what it is given. Forms left open are closed afterwards.
''' </summary>
Public MustInherit Class DialogTest
    Implements IDisposable

    Protected Const Ip As String = "10.1.2.3"
    Protected ReadOnly Emails As New List(Of String())

    Protected Sub New()
        MfaDatabase.FilePath = Path.Combine(Path.GetTempPath(), $"mfa-test-{Guid.NewGuid():N}.db")
        MfaDatabase.Execute("INSERT INTO Tb_Utilizador (Id, Login, Email) VALUES (1, 'joana', 'joana.silva@example.com'), (2, 'admin', NULL)")
        MfaDatabase.Execute("INSERT INTO Tb_Perfil (Id, IdAplicacao, Nome) VALUES (1, 1, 'Alunos'), (2, 1, 'Docentes'), (3, 1, 'Supervisores'), (4, 2, 'Outro')")
        MfaCallBacks.OnSendEmail = Function(para, assunto, corpo)
                                       Emails.Add({para, assunto, corpo})
                                       Return Nothing
                                   End Function
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        MfaCallBacks.OnSendEmail = Nothing
        File.Delete(MfaDatabase.FilePath)
    End Sub

    Protected Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    Protected Shared Sub Click(form As Form, name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    ''' <summary>
    ''' Types each key as the keyboard does: the box's key handling may refuse it, else it is added up to MaxLength.
    ''' </summary>
    Protected Shared Sub TypeKeys(form As Form, name As String, keys As String)
        Dim box = Find(Of TextBox)(form, name)
        For Each key In keys
            Dim e As New KeyPressEventArgs(key)
            ControlMethod("OnKeyPress").Invoke(box, {e})
            If Not e.Handled AndAlso box.TextLength < box.MaxLength Then box.AppendText(key)
        Next
    End Sub

    Protected Shared Sub PressEnter(form As Form, name As String)
        ControlMethod("OnKeyDown").Invoke(Find(Of TextBox)(form, name), {New KeyEventArgs(Keys.Enter)})
    End Sub

    Private Shared Function ControlMethod(name As String) As MethodInfo
        Return GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    ''' <summary>
    ''' The texts of the message boxes now open, oldest first.
    ''' </summary>
    Protected Shared Function Messages() As List(Of String)
        Return Application.OpenForms.OfType(Of MyOwnMessageBox)().Select(Function(m) Find(Of Label)(m, "lblMsg").Text).ToList()
    End Function

    ''' <summary>
    ''' Answers the newest Sim/Não question.
    ''' </summary>
    Protected Shared Sub Answer(sim As Boolean)
        Click(Application.OpenForms.OfType(Of MyYesOrNoMessageBox)().Last(), If(sim, "BtSim", "BtNao"))
    End Sub

    Protected Shared Function Totp(secret As String, Optional stepsAgo As Integer = 0) As String
        Return New Totp(Base32Encoding.ToBytes(secret)).ComputeTotp(DateTime.UtcNow.AddSeconds(-30 * stepsAgo))
    End Function

    ''' <summary>
    ''' A six-digit code other than the one given.
    ''' </summary>
    Protected Shared Function WrongCode(code As String) As String
        Return If(code = "123456", "654321", "123456")
    End Function

    Protected Shared Function EmailCode(email As String()) As String
        Return Text.RegularExpressions.Regex.Match(email(2), ">(\d{6})<").Groups(1).Value
    End Function

End Class
