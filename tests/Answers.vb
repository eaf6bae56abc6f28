' Отвечает на модальные окна программы (диалог открытия, InputBox, MsgBox), как пользователь:
' вписывает очередной ответ в поле ввода окна и жмёт его кнопку по умолчанию, а на ответ Nothing — кнопку отмены.
Friend Class Answers
    Implements IDisposable
    Private ReadOnly t As New Timer With {.Interval = 50}
    Private ReadOnly left As New Queue(Of String)
    Friend ReadOnly Seen As New List(Of String)     'типы отвеченных окон

    Sub New(ByVal ParamArray answers() As String)
        For Each a In answers : left.Enqueue(a) : Next
        AddHandler t.Tick, AddressOf Tick
        t.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each fo As Form In Application.OpenForms
            If fo.AcceptButton IsNot Nothing Then
                Seen.Add(fo.GetType().Name)
                Dim field = fo.Controls.OfType(Of TextBox).Cast(Of Control).Concat(
                    fo.Controls.OfType(Of ComboBox).Where(Function(c) c.Text = "")).FirstOrDefault()
                If left.Count > 0 AndAlso left.Peek() Is Nothing Then left.Dequeue() : fo.CancelButton.PerformClick() : Exit For
                If field IsNot Nothing Then field.Text = left.Dequeue()
                fo.AcceptButton.PerformClick()
                Exit For
            End If
        Next
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        t.Dispose()
    End Sub
End Class
