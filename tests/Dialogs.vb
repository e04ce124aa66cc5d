''' <summary>
''' Answers the modal dialogs that the code under test shows, as a user would: a timer on the
''' test's thread ticks inside each dialog's message loop, types the answer's text into the
''' dialog's focused text box and clicks the answer's button. Each answer is "Button" or
''' "Button=text". A dialog with no answer left, or without the answer's button, is closed
''' unanswered.
''' </summary>
Friend Class DialogAnswers
    Implements IDisposable

    ''' <summary>The caption and message of every dialog seen, in order.</summary>
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>Set in a child process, whose parent reads what it prints.</summary>
    Public Shared Echo As Boolean
    Private ReadOnly answers As Queue(Of String)
    Private ReadOnly answered As New HashSet(Of Form)
    Private WithEvents ticker As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New(ByVal ParamArray answerList() As String)
        answers = New Queue(Of String)(answerList)
        ticker.Start()
    End Sub

    Private Sub ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not dialog.Modal OrElse Not dialog.Visible OrElse answered.Contains(dialog) Then Continue For
            Dim controls As List(Of Control) = AllControls(dialog)
            Dim answer() As String = If(answers.Count = 0, {}, answers.Peek().Split({"="c}, 2))
            ' A text answer waits until the dialog has put the focus in its text box.
            Dim box As Control = controls.FirstOrDefault(Function(ctl) ctl.Focused AndAlso (TypeOf ctl Is TextBox OrElse TypeOf ctl Is ComboBox))
            If answer.Length > 1 AndAlso box Is Nothing Then Continue For
            answered.Add(dialog)
            AddHandler dialog.VisibleChanged, AddressOf Hidden
            Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Seen.Add(dialog.Text & ": " & If(message Is Nothing, String.Join(" ", controls.OfType(Of Label).Select(Function(l) l.Text)), message.GetValue(dialog)))
            If Echo Then Console.WriteLine(Seen.Last())
            If answer.Length = 0 Then
                dialog.DialogResult = DialogResult.Cancel
                Continue For
            End If
            answers.Dequeue()
            If answer.Length > 1 Then box.Text = answer(1)
            Dim button As Button = controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "").Trim() = answer(0))
            ' A dialog other than the one expected is closed, and the test sees it in Seen.
            If button Is Nothing Then dialog.DialogResult = DialogResult.Cancel Else button.PerformClick()
        Next
    End Sub

    ' A dialog shown again, such as the same file dialog, is a new question.
    Private Sub Hidden(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler CType(sender, Form).VisibleChanged, AddressOf Hidden
        answered.Remove(CType(sender, Form))
    End Sub

    Private Shared Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In parent.Controls
            found.Add(child)
            found.AddRange(AllControls(child))
        Next
        Return found
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class
