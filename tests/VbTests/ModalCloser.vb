''' <summary>
''' Closes each modal window (message boxes and dialogs) that the code under test opens, with the
''' answers given in order, and records the titles of the windows it closed.
''' </summary>
Public Class ModalCloser
    Implements IDisposable

    Private ReadOnly ticker As New Timer()
    Private ReadOnly answers As Queue(Of DialogResult)
    Public ReadOnly Titles As New List(Of String)
    ''' <summary>Called with each window before it is closed, for example to fill in its fields.</summary>
    Public BeforeClose As Action(Of Form)

    Public Sub New(ByVal ParamArray answerList() As DialogResult)
        answers = New Queue(Of DialogResult)(answerList)
        ticker.Interval = 100
        AddHandler ticker.Tick, AddressOf CloseModal
        ticker.Start()
    End Sub

    Private Sub CloseModal(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal Then
                Titles.Add(f.Text)
                If BeforeClose IsNot Nothing Then BeforeClose(f)
                f.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
                f.Close()
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Stop()
        ticker.Dispose()
    End Sub
End Class
