' Windows Forms tests share one message loop, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the next modal window as a user would: once a shown form fits, act runs on it from the
''' window's own message loop.
''' </summary>
Friend Module Modal
    Friend Sub AnswerNext(fits As Func(Of Form, Boolean), act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso fits(f))
                If form IsNot Nothing Then
                    timer.Stop()
                    act(form)
                End If
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Clicks the button with this text on the form, as on a message box.</summary>
    Friend Sub Click(form As Form, buttonText As String)
        Dim buttons = form.Controls.OfType(Of Button)()
        buttons.First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
    End Sub
End Module
