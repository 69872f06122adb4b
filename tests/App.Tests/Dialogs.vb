''' <summary>
''' Answers the modal dialogs that the next call opens, as a user would: one action a dialog, in
''' the order they appear. A timer of the test's own thread runs inside the dialog's modal loop.
''' </summary>
Module Dialogs

    Sub Answer(ParamArray actions As Action(Of Form)())
        Dim queue As New Queue(Of Action(Of Form))(actions)
        Dim timer As New Timer With {.Interval = 100}
        Dim last As Form = Nothing
        AddHandler timer.Tick,
            Sub()
                Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                If top Is last OrElse Not top.Modal Then Return
                last = top
                If queue.Count = 1 Then timer.Stop()
                queue.Dequeue()(top)
            End Sub
        timer.Start()
    End Sub

    Function Press(text As String) As Action(Of Form)
        Return Sub(dialog) dialog.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    ''' <summary>Types the name into a file dialog and presses Open or Save.</summary>
    Function Choose(fileName As String) As Action(Of Form)
        Return Sub(dialog)
                   dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

End Module
