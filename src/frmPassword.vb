''' <summary>
''' Prompts for a password for the user named in GlobalSingleton, whose name it puts in the window
''' title. It stores the trimmed entry in GlobalSingleton.PasswordUtente before closing. Blank or
''' whitespace-only input shows a message and keeps the dialog open. Closing the window any other
''' way leaves PasswordUtente unchanged.
''' </summary>
Public Class frmPassword

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            If Trim(TextBox1.Text).Length = 0 Then
                MsgBox("Password utente obligatoria." + vbNewLine + _
                      "Per proseguire è necessario specificare la password dell'utente.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Costanti.G_TITOLO)
                Exit Sub
            End If

            GlobalSingleton.Instance().PasswordUtente = Trim(TextBox1.Text)

            Close()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmPassword_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Text = String.Format("Password utente {0}", GlobalSingleton.Instance().NomeUtente)

        Catch ex As Exception

        End Try
    End Sub
End Class
