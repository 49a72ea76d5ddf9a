''' <summary>
''' Login and passwords: users of the system security table sign in with a password kept as a
''' salted hash, or by their desktop login when Windows auto-login is on.
''' </summary>
Partial Module gBase

    Friend Function HashPassword(password As String, salt As String) As String
        Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(salt & password)))
        End Using
    End Function

    Friend Function NewPasswordSalt() As String
        Dim saltBytes(15) As Byte
        Using rng As New Security.Cryptography.RNGCryptoServiceProvider
            rng.GetBytes(saltBytes)
        End Using
        Return Convert.ToBase64String(saltBytes)
    End Function

    ''' <summary>
    ''' Signs the user in when the name and password match an active user of the security table
    ''' (or, for a desktop login, the name alone).
    ''' </summary>
    Friend Function LoginUser(loginName As String, password As String, Optional isDesktopLogin As Boolean = False) As Boolean
        Dim tbl As DataTable = ReadTableData(_tblSysSecurity, False, 1, "User_Name = '" & loginName.Replace("'", "''") & "' AND " & mData.FILTER_ACTIVE, "", False, False)
        If tbl Is Nothing OrElse tbl.Rows.Count = 0 Then Return False
        Dim dRow As DataRow = tbl.Rows(0)
        If Not isDesktopLogin AndAlso HashPassword(password, dRow("Password_Salt").ToString) <> dRow("User_Password").ToString Then Return False
        _userName = dRow("User_Name").ToString
        _userIsAdmin = dRow("User_Is_Admin").ToString = "Yes"
        _userLoggedIn = True
        Return True
    End Function

    ''' <summary>
    ''' The login at start when security is on: the desktop user's own account when Windows
    ''' auto-login is on, else the login dialog (three tries). False ends the program.
    ''' </summary>
    Friend Function LoginAtStart() As Boolean
        If Not SecurityEnabled() Then
            _userName = ""
            _userIsAdmin = False
            _userLoggedIn = False
            Return True
        End If
        If SecurityWindowsLoginEnabled() Then
            Dim users As ArrayList = ReadFieldList(_tblSysSecurity, "User_Name", mData.FILTER_ACTIVE, "", False, False)
            If users IsNot Nothing Then
                For Each loginName As String In users
                    If gApp.IsCurrentUser(loginName) AndAlso LoginUser(loginName, "", True) Then Return True
                Next
            End If
        End If
        For attempt As Integer = 1 To 3
            Dim loginName As String = ""
            Dim password As String = ""
            If Not ShowLoginDialog(loginName, password) Then Return False
            If LoginUser(loginName, password) Then Return True
            MessageBox.Show("The user name or password is not correct.", "Login", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Next
        Return False
    End Function

    ''' <summary>
    ''' Asks for a user name and password (only a password when askNameToo is False).
    ''' </summary>
    Friend Function ShowLoginDialog(ByRef loginName As String, ByRef password As String, Optional askNameToo As Boolean = True) As Boolean
        Using dlg As New Form With {.Text = If(askNameToo, My.Application.Info.AssemblyName & " Login", "Set Password"), .FormBorderStyle = FormBorderStyle.FixedDialog,
                .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(300, 130), .MaximizeBox = False, .MinimizeBox = False, .Font = New Font("Arial", 9.0!)}
            Dim txtName As New TextBox With {.Name = "txtUserName", .Location = New Point(100, 14), .Width = 180, .Text = loginName, .Enabled = askNameToo}
            Dim txtPassword As New TextBox With {.Name = "txtPassword", .Location = New Point(100, 46), .Width = 180, .UseSystemPasswordChar = True}
            Dim btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(124, 90), .DialogResult = DialogResult.OK}
            Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "Cancel", .Location = New Point(205, 90), .DialogResult = DialogResult.Cancel}
            dlg.Controls.AddRange({New Label With {.Text = "User Name:", .Location = New Point(10, 17), .AutoSize = True}, txtName,
                                   New Label With {.Text = "Password:", .Location = New Point(10, 49), .AutoSize = True}, txtPassword, btnOK, btnCancel})
            dlg.AcceptButton = btnOK
            dlg.CancelButton = btnCancel
            If dlg.ShowDialog() <> DialogResult.OK Then Return False
            loginName = txtName.Text.Trim
            password = txtPassword.Text
            Return loginName.Length > 0 OrElse Not askNameToo
        End Using
    End Function

End Module
