' Collects a license code and password and stores them on the shared GlobalSingleton instance.
' Confirming requires both fields to be non-blank. It then stores the trimmed values and passes
' them to SetRegKeyLicenzaAndPassword when the singleton reports the license as valid. Every other
' way out blanks both values, because the isCloseOk flag makes FormClosing send any unplanned
' close through the cancel handler.
Imports System.Text

Public Class frmCredenziali

    ''' <summary>
    ''' Set to True just before each deliberate Close; while it is False, FormClosing refuses the
    ''' close.
    ''' </summary>
    Dim isCloseOk As Boolean

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Dim str As New StringBuilder

        ' The both-empty case is tested first so the user sees one combined message; because of
        ' Trim, input made only of spaces counts as empty.
        If txtCodLicenza.Text.Trim().Length = 0 And txtPwdLicenza.Text.Trim().Length = 0 Then
            MessageBox.Show(Me, "Inserire la licenza e la password per procedere", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf txtCodLicenza.Text.Trim().Length = 0 Then
            MessageBox.Show(Me, "Inserire la licenza per procedere", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf txtPwdLicenza.Text.Trim().Length = 0 Then
            MessageBox.Show(Me, "Inserire la password per procedere", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        GlobalSingleton.Instance().Licenza = txtCodLicenza.Text.Trim()
        GlobalSingleton.Instance().LicenzaPassWord = txtPwdLicenza.Text.Trim()
        GlobalSingleton.Instance().IsLicenzaAbilitataInstallazioneDataBaseSqlServer = IsLicenzaAbilitataInstallazioneDataBaseSqlServer(GlobalSingleton.Instance().Licenza, GlobalSingleton.Instance().LicenzaPassWord)
        If GlobalSingleton.Instance().IsLicenzaValida Then
            SetRegKeyLicenzaAndPassword(GlobalSingleton.Instance().Licenza, GlobalSingleton.Instance().LicenzaPassWord)
        End If

        isCloseOk = True
        Close()


    End Sub

    Private Sub frmCredenziali_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A title-bar close arrives here with the flag False. The cancel handler sets the flag and
        ' calls Close again, so that second FormClosing goes through.
        If Not isCloseOk Then
            e.Cancel = True
            bntAnnulla_Click(Nothing, New EventArgs)
        End If
    End Sub

    Private Sub bntAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles bntAnnulla.Click

        GlobalSingleton.Instance().Licenza = String.Empty
        GlobalSingleton.Instance().LicenzaPassWord = String.Empty

        isCloseOk = True
        Close()

    End Sub

    Private Sub frmCredenziali_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        If Environment.MachineName.ToUpper() = "DEVWORKSTATION" Then
            txtCodLicenza.Text = "<LICENSE_CODE>"
            txtPwdLicenza.Text = "<ACTIVATION_CODE>" 'Licenza DRAVOVIA
        End If
    End Sub
End Class
