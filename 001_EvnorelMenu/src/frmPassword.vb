Imports System.Reflection

''' <summary>
''' Lets the logged-in user set a new password. OK refuses an empty password and a confirmation that
''' differs, showing a message in either case. Otherwise it ciphers the text with a key made from
''' IDUser and IDGroup and writes it to the Utente row of IDUser.
''' </summary>
Public Class frmPassword

    Private Sub frmPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both boxes start empty on each load, so no earlier entry is shown.
        txtPassword.Text = ""
        txtConferma.Text = ""
    End Sub

    ' La password e' registrata cifrata come la registra e la legge CPermission.VerifyUser.
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim cmd As ADODB.Command

        If txtPassword.Text = "" Then
            MsgBox("Inserire la password", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Assembly.GetExecutingAssembly().GetName().Name)
            Exit Sub
        End If
        If txtPassword.Text <> txtConferma.Text Then
            MsgBox("Le password non coincidono!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Assembly.GetExecutingAssembly().GetName().Name)
            ' Only the confirmation is cleared, so the user types just that again.
            txtConferma.Text = ""
            Exit Sub
        End If

        cmd = New ADODB.Command
        cmd.ActiveConnection = oDb
        cmd.CommandText = "UPDATE Utente SET Password = ? WHERE IDUtente = ?"
        ' The key is IDUser's digits, then IDGroup's, then a fixed suffix. For example, user 12 in
        ' group 3 gives "123" plus the suffix, so the same password is ciphered differently for
        ' each user.
        cmd.Parameters.Append(cmd.CreateParameter("Password", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 50, _
            Crittografare(txtPassword.Text, Format(IDUser) & Format(IDGroup) & "PASSWORD_KEY_PLACEHOLDER")))
        cmd.Parameters.Append(cmd.CreateParameter("IDUtente", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, IDUser))
        cmd.Execute()
        ' The form closes only after the UPDATE has run; if Execute throws, the form stays open.
        Me.Close()
    End Sub

    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Me.Close()
    End Sub

End Class
