''' <summary>
''' On-screen keyboard that edits one serial reader string. ShowEdit fills Lb1 and tb1, selects
''' the text so that the first key replaces it, and names the Form1 box in BtnNumber.
''' </summary>
Public Class Form2
    Public BtnNumber As Integer

    Private ReadOnly KeyRows As String() = {"1234567890-=", "qwertyuiop[]", "asdfghjkl;'\", "zxcvbnm,./", "!@#$%^&*()_+", "{}:""<>?~`|"}
    Private ReadOnly LetterKeys As New List(Of Button)
    Private BackKey As Button

    ''' <summary>
    ''' Builds the key buttons once, row by row under tb1, then Space and Back.
    ''' </summary>
    Public Sub MakeKeyBoard()
        For row As Integer = 0 To KeyRows.Length - 1
            For column As Integer = 0 To KeyRows(row).Length - 1
                Dim key As Button = AddKey(KeyRows(row)(column), 12 + column * 40, 80 + row * 40, 36)
                If Char.IsLetter(KeyRows(row)(column)) Then LetterKeys.Add(key)
            Next
        Next
        AddKey(" ", 12, 80 + KeyRows.Length * 40, 236).Text = "Space"
        BackKey = AddKey("", 252, 80 + KeyRows.Length * 40, 116)
        BackKey.Text = "Back"
    End Sub

    Private Function AddKey(ByVal typed As String, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer) As Button
        Dim key As New Button
        key.Text = typed
        key.Tag = typed
        key.UseMnemonic = False
        key.SetBounds(x, y, width, 36)
        AddHandler key.Click, AddressOf Key_Click
        Controls.Add(key)
        Return key
    End Function

    ''' <summary>
    ''' The letter keys show and type upper case.
    ''' </summary>
    Public Sub DrawTextUpper()
        For Each key As Button In LetterKeys
            key.Text = UCase(key.Text)
            key.Tag = key.Text
        Next
    End Sub

    ''' <summary>
    ''' A key replaces the selection with what it types; Back removes the selection, or else the
    ''' character before the caret.
    ''' </summary>
    Private Sub Key_Click(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is BackKey Then
            If tb1.SelectionLength = 0 AndAlso tb1.SelectionStart > 0 Then tb1.Select(tb1.SelectionStart - 1, 1)
            tb1.SelectedText = ""
        Else
            tb1.SelectedText = sender.Tag
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The numbers are the ones ShowEdit's callers pass for their boxes.
        Select Case BtnNumber
            Case 2
                Form1.TextBox1.Text = tb1.Text
            Case 3
                Form1.TextBox2.Text = tb1.Text
            Case 4
                Form1.TextBox3.Text = tb1.Text
            Case 5
                Form1.TextBox4.Text = tb1.Text
            Case 6
                Form1.TextBox5.Text = tb1.Text
            Case 7
                Form1.TextBox6.Text = tb1.Text
        End Select
        EndEdit()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        EndEdit()
    End Sub

    ''' <summary>
    ''' Closing the window is a Cancel, and the form stays with its keys for the next ShowEdit.
    ''' </summary>
    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            EndEdit()
        End If
    End Sub

    ''' <summary>
    ''' ShowEdit disabled Form1 while the edit is open.
    ''' </summary>
    Private Sub EndEdit()
        Form1.Enabled = True
        Hide()
    End Sub
End Class
