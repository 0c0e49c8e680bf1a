Imports System.Reflection

' Answers, from a timer, the modal windows that the code under test opens, as a user would.
Module Modal

    ''' <summary>Does answer to the first visible window that fits, once one is open.</summary>
    Public Sub WhenShown(ByVal fits As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim window = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso fits(f))
                If window Is Nothing Then Return
                timer.Dispose()
                answer(window)
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Clicks button on the next message box; the list gets the box's text once it is answered.</summary>
    Public Function AnswerMessage(ByVal button As String) As List(Of String)
        Dim message As New List(Of String)
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
            Sub(box)
                message.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                box.Controls.OfType(Of Button).First(Function(b) b.Text = button).PerformClick()
            End Sub)
        Return message
    End Function

End Module
