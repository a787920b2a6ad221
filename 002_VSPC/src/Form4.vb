''' <summary>
''' The drawer pulse, in Form1.pulsewidth's steps of 50 ms.
''' </summary>
Public Class Form4

    Private Sub Form4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumericUpDown1.Value = Form1.pulsewidth
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Form1.pulsewidth = NumericUpDown1.Value
        Form1.Label11.Text = CStr(Form1.pulsewidth * 50) & "ms"
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Close()
    End Sub
End Class
