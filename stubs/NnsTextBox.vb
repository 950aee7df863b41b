'******************************************************************************
' スタンドイン : 共通部品 NnsTextBox (入力テキストボックス)
'               SuujiOnly は数字のみ、NnsSelAll は入った時に全選択、
'               NnsNextFocus は Enter で次の項目へ。他は設定値を持つだけ。
'******************************************************************************
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            SuujiOnly = 1
        End Enum

        Public Enum USE_MODE
            EISUUJI_ONLY = 1
        End Enum

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If NnsCharMode = CHAR_MODE.SuujiOnly AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then Me.SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If NnsNextFocus AndAlso e.KeyCode = Keys.Enter AndAlso Me.Parent IsNot Nothing Then
                Me.Parent.SelectNextControl(Me, True, True, True, True)
                e.Handled = True
            End If
        End Sub

    End Class

End Namespace
