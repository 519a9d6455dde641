''' <summary>
''' Set Hotkeys window. The keys are names that KeysConverter reads, such as "Add" or "Left", and
''' all five share one modifier.
''' </summary>
Public Class Form3

    ''' <summary>
    ''' In the order of ComboBox1's items: None, Alt, Ctrl, Shift, Win.
    ''' </summary>
    Dim Modifiers() As Integer = {MOD_NON, MOD_ALT, MOD_CRL, MOD_SFT, MOD_WIN}

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = sPlay
        TextBox2.Text = sPrevious
        TextBox3.Text = sNext
        TextBox4.Text = sRepeat
        TextBox5.Text = sRandom
        ComboBox1.SelectedIndex = Array.IndexOf(Modifiers, Modifier)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A name that KeysConverter can't read is refused here, so SetHotkeys never meets one and
        ' the old keys stay.
        Dim KeyConverter As New KeysConverter
        For Each KeyBox As TextBox In {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5}
            Try
                KeyConverter.ConvertFromString(KeyBox.Text)
            Catch ex As Exception
                MsgBox("""" & KeyBox.Text & """ is not a key name, such as Add, Left or N", MsgBoxStyle.Exclamation, "Set Hotkeys")
                Return
            End Try
        Next
        sPlay = TextBox1.Text
        sPrevious = TextBox2.Text
        sNext = TextBox3.Text
        sRepeat = TextBox4.Text
        sRandom = TextBox5.Text
        Modifier = Modifiers(ComboBox1.SelectedIndex)
        SetHotkeys()
        Me.Close()
    End Sub

End Class
