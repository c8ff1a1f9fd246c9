' Runs the launcher's main form from the test output folder, as the program does, and answers its
' dialogs like a user: the launcher reads its install folder from the running program's path, so the
' tests start this driver in a process of its own there.
' Arguments: the answers in order (Yes, No, OK, Cancel = the form's Cancel button), plus any launcher flags.
Module Driver

    Sub Main(ByVal args As String())
        Dim answers As New Queue(Of String)(args.Where(Function(a) Not a.StartsWith("/")))
        Dim frm As New CylaTor.frmMain
        Dim answerTimer As New Timer With {.Interval = 300}
        Dim clock = Stopwatch.StartNew()
        AddHandler answerTimer.Tick,
            Sub()
                If answers.Count = 0 Then Return
                ' Cancel is pressed a second in, once the update check is under way.
                If answers.Peek() = "Cancel" Then
                    If clock.ElapsedMilliseconds < 1000 Then Return
                    answers.Dequeue()
                    Console.WriteLine("CLICK Cancel")
                    CType(frm.Controls.Find("cmdCancel", True)(0), Button).PerformClick()
                    Return
                End If
                For Each dlg In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot frm).ToList()
                    Dim btn = dlg.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = answers.Peek())
                    If btn Is Nothing Then Continue For
                    Console.WriteLine("DIALOG " & dlg.Text & " | " & answers.Dequeue())
                    btn.PerformClick()
                    Exit For
                Next
            End Sub
        answerTimer.Start()
        Application.Run(frm)
        Console.WriteLine("CLOSED")
    End Sub

End Module
