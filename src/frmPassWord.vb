'========================================================================================
'   パスワード入力
'========================================================================================
Namespace frmPassWord

    Public Class mfrmPassWord
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Filled in only when the form closes.
        ''' </summary>
        Public mintPassWord As Integer          '入力されたパスワード(取消は0)

        Private mtxtPassWord As New TextBox With {.PasswordChar = "*"c, .Location = New Point(100, 16), .Size = New Size(150, 24)}
        ''' <summary>
        ''' This DialogResult makes the OK button, or Enter through AcceptButton, close the form
        ''' directly.
        ''' </summary>
        Private mbtnOK As New Button With {.Text = "OK", .Location = New Point(80, 56), .Size = New Size(80, 30),
                                           .DialogResult = DialogResult.OK}
        Private mbtnCancel As New Button With {.Text = "取消", .Location = New Point(170, 56), .Size = New Size(80, 30),
                                               .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Me.Text = "パスワード"
            Me.ClientSize = New Size(270, 100)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Controls.AddRange({New Label With {.Text = "パスワード", .Location = New Point(12, 20), .AutoSize = True},
                                  mtxtPassWord, mbtnOK, mbtnCancel})
            Me.AcceptButton = mbtnOK
            Me.CancelButton = mbtnCancel
        End Sub

        Private Sub mfrmPassWord_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            ' Cleared on each showing, so a reused form never shows the last entry.
            mtxtPassWord.Text = ""
            mtxtPassWord.Focus()
        End Sub

        Private Sub mfrmPassWord_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            ' Val reads leading digits and skips spaces, so " 1 2x" gives 12 and "abc" gives 0,
            ' which looks the same as a cancel.
            mintPassWord = If(Me.DialogResult = DialogResult.OK, CInt(Val(mtxtPassWord.Text)), 0)
        End Sub

    End Class

End Namespace
