''' <summary>
''' Port entry for the vcom slot that Form1.place names. The callers preset "COM".
''' </summary>
Public Class Form3

    ''' <summary>
    ''' Val of what follows "COM" is the port number, so no number gives 0, which leaves the slot
    ''' unassigned.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim port As Integer = Val(Mid(TextBox1.Text, 4))
        Dim portLabel As String = "Unassigned"
        If port <> 0 Then portLabel = "COM" & port

        Form1.vcom(Form1.place) = port
        ' The labels that main fills for the same slots.
        Select Case Form1.place
            Case 1
                Form1.Label9.Text = portLabel
            Case 2
                Form1.Label10.Text = portLabel
            Case 3
                Form1.Label12.Text = portLabel
            Case 4
                Form1.Label13.Text = portLabel
            Case 5
                Form1.Label14.Text = portLabel
            Case 6
                Form1.Label15.Text = portLabel
        End Select
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Close()
    End Sub
End Class
