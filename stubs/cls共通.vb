' Stand-in for the suite's shared library cls共通 (password dialog and helper classes). Written for
' this program from its callers; not the suite's own code.
Namespace cls共通
    ''' <summary>Password dialog: OK sets mintPassWord to the number typed (0 when empty); cancel leaves 0.</summary>
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer
        Private mtxtPass As New TextBox With {.UseSystemPasswordChar = True}

        Public Sub New()
            Text = "パスワード"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(260, 80)
            mtxtPass.SetBounds(12, 12, 236, 24)
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
            btnOK.SetBounds(92, 44, 75, 26)
            btnCancel.SetBounds(173, 44, 75, 26)
            Controls.AddRange({mtxtPass, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Public Shadows Function ShowDialog() As DialogResult
            mintPassWord = 0
            mtxtPass.Text = ""
            ActiveControl = mtxtPass
            Dim dlg As DialogResult = MyBase.ShowDialog()
            If dlg = DialogResult.OK Then Integer.TryParse(mtxtPass.Text, mintPassWord)
            Return dlg
        End Function
    End Class

    ''' <summary>Created by the program; no member is called.</summary>
    Public Class mclsTAX
    End Class
    ''' <summary>Created by the program; no member is called.</summary>
    Public Class mClsＪＡＮ管理
    End Class
    ''' <summary>Created by the program; no member is called.</summary>
    Public Class mcls4Out5in
    End Class
End Namespace
