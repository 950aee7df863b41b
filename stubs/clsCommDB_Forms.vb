'******************************************************************************
' スタンドイン : 共通ライブラリ clsCommDB の画面
'               frmパスワード (gobjPassWord : 担当者パスワード入力) と
'               frm店舗選択 (gFrm店舗選択 : 対象店舗の選択を保持、画面からは表示しない)
'******************************************************************************
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    Public Class frmパスワード
        Inherits Form

        Public mintPassWord As Integer                                 '入力されたパスワード
        Friend WithEvents txtPassWord As New TextBox
        Friend WithEvents btnOK As New Button

        Public Sub New()
            Me.Size = New Size(280, 130)
            Me.Text = "パスワード"
            Me.StartPosition = FormStartPosition.CenterParent
            txtPassWord.SetBounds(12, 16, 240, 24)
            txtPassWord.PasswordChar = "*"c
            btnOK.SetBounds(164, 50, 88, 30)
            btnOK.Text = "OK"
            Me.Controls.AddRange(New Control() {txtPassWord, btnOK})
            Me.AcceptButton = btnOK
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            mintPassWord = CInt(Val(txtPassWord.Text))
            Me.DialogResult = DialogResult.OK
        End Sub

        'OK 以外で閉じた場合は 0、次の入力のため空にする
        Private Sub frmパスワード_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            If Me.DialogResult <> DialogResult.OK Then mintPassWord = 0
            txtPassWord.Text = ""
        End Sub
    End Class

    Public Class frm店舗選択
        Inherits Form

        Public mcnnMate As OracleConnection
        Public gobjcommDB As cls共通DB
        Public mstr名称 As String
        Private mlst選択店舗 As New List(Of Integer)                   '選択中の店舗

        '全解除
        Public Sub subProc_Ｇ全解除()
            mlst選択店舗.Clear()
        End Sub
    End Class

End Namespace
