''' <summary>
''' The program's MsgBox calls and file dialogs are modal. A timer started on the test's thread
''' ticks inside each one's loop: it closes a box, types DialogAnswer into a file dialog, selects
''' the first folder (the desktop) of a folder dialog, and accepts the dialog.
''' WaitFor pumps the thread's messages until a condition holds.
''' </summary>
Module Windows

    Private WithEvents Boxes As Timer
    Public DialogAnswer As String

    Public Sub CloseMessageBoxes()
        Boxes = New Timer With {.Interval = 50}
        Boxes.Start()
    End Sub

    Private Sub Boxes_Tick(sender As Object, e As EventArgs) Handles Boxes.Tick
        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
            box.Close()
        Next
        For Each dialog In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "DialogForm").ToArray()
            For Each fileName In dialog.Controls.OfType(Of ComboBox).Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                fileName.Text = DialogAnswer
            Next
            For Each folders In dialog.Controls.OfType(Of TreeView)
                folders.SelectedNode = folders.Nodes(0)
            Next
            CType(dialog.AcceptButton, Button).PerformClick()
        Next
    End Sub

    Public Sub WaitFor(condition As Func(Of Boolean))
        Dim deadline = Date.Now.AddSeconds(10)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Module
