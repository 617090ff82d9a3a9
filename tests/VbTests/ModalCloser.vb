''' <summary>
''' Closes the windows that the code under test opens and waits on (dialogs and message boxes, and
''' any other window that Picks chooses), with the answers given in order, and records their
''' titles. The closing runs outside the timer's tick, so a window whose BeforeClose opens another
''' modal window gets that one closed too.
''' </summary>
Public Class ModalCloser
    Implements IDisposable

    Private ReadOnly ticker As New Timer()
    Private ReadOnly answers As Queue(Of DialogResult)
    Private ReadOnly handled As New HashSet(Of Form)
    Private waiting As Form
    Public ReadOnly Titles As New List(Of String)
    ''' <summary>Which windows to close; by default every modal one.</summary>
    Public Picks As Func(Of Form, Boolean) = Function(f) f.Modal
    ''' <summary>Called with each window before it is closed, for example to fill in its fields.</summary>
    Public BeforeClose As Action(Of Form)

    Public Sub New(ByVal ParamArray answerList() As DialogResult)
        answers = New Queue(Of DialogResult)(answerList)
        ticker.Interval = 100
        AddHandler ticker.Tick, AddressOf CloseWindow
        ticker.Start()
    End Sub

    Private Sub CloseWindow(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(
            Function(f) f.Visible AndAlso Not handled.Contains(f) AndAlso Picks(f))
        ' A window is closed on the tick after the one that first saw it, once it is fully shown.
        If target Is Nothing OrElse target IsNot waiting Then
            waiting = target
            Return
        End If
        handled.Add(target)
        Titles.Add(target.Text)
        Dim answer As DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
        target.BeginInvoke(CType(Sub()
                                     If BeforeClose IsNot Nothing Then BeforeClose(target)
                                     If target.IsDisposed OrElse Not target.Visible Then Return
                                     ' A modal window closes on its result alone; a second close
                                     ' request could end the next modal window instead.
                                     If target.Modal Then target.DialogResult = answer Else target.Close()
                                 End Sub, MethodInvoker))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Stop()
        ticker.Dispose()
    End Sub
End Class
