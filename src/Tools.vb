''' <summary>
''' A form whose Button2 passes the text of TextBox1 through TextBox4 to Rijndael.Encrypt, each with
''' its own settings-*.ini path in the application directory. Button1 closes the form, and the Load
''' handler is empty.
''' </summary>
Public Class Tools

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Rijndael.Encrypt(My.Application.Info.DirectoryPath & "\settings-log.ini", TextBox1.Text)
        Rijndael.Encrypt(My.Application.Info.DirectoryPath & "\settings-pas.ini", TextBox2.Text)
        Rijndael.Encrypt(My.Application.Info.DirectoryPath & "\settings-key.ini", TextBox3.Text)
        Rijndael.Encrypt(My.Application.Info.DirectoryPath & "\settings-name.ini", TextBox4.Text)
    End Sub


    Private Sub Tools_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
