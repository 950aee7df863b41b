'******************************************************************************
' スタンドイン : 共通部品 cntFkeyPanel (ファンクションキーバー)
'               スロット 1～12 (第1面) / 13～24 (Shift 中の第2面) を 12 個のボタンに
'               表示し、押されたスロットを cntFkey_Down で知らせる。
'               メッセージ行とプログレスバーを持つ。
'******************************************************************************
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public Event cntFkey_Down(ByVal e As Integer)
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        Public mcntFPintF_FUNC(24) As Boolean                          '有効
        Public mcntFPstrL_NAME(24) As String                           'キー名 (F1…)
        Public mcntFPstrB_NAME(24) As String                           'ボタン名
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String                                  'メッセージ
        Public mcntFPintPbar(1) As Integer                             '0:最大 1:位置

        Private mintSet As Integer = 1                                 '表示中の面 (1 / 2)
        Private mlblMsg As New Label
        Private mpgbBar As New ProgressBar
        Private mbtnKey(11) As Button

        Public Sub New()
            Me.Size = New Size(1012, 100)
            mlblMsg.SetBounds(4, 0, 1004, 24)
            mlblMsg.TextAlign = ContentAlignment.MiddleCenter
            mpgbBar.SetBounds(4, 26, 1004, 14)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpgbBar)
            For intI As Integer = 0 To 11
                Dim intNo As Integer = intI
                mbtnKey(intI) = New Button
                mbtnKey(intI).SetBounds(4 + intI * 84, 44, 82, 54)
                AddHandler mbtnKey(intI).Click, Sub() psbKey(intNo + 1)
                AddHandler mbtnKey(intI).MouseEnter, Sub() RaiseEvent cntFkey_Mouse(True, intNo + 1)
                AddHandler mbtnKey(intI).MouseLeave, Sub() RaiseEvent cntFkey_Mouse(False, intNo + 1)
                Me.Controls.Add(mbtnKey(intI))
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        '1:第1面 2:第2面 5:メッセージ 6:プログレスバー
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintSet = intMode
                    For intI As Integer = 0 To 11
                        Dim intSlot As Integer = intI + 1 + (mintSet - 1) * 12
                        With mbtnKey(intI)
                            .Text = mcntFPstrL_NAME(intSlot) & vbCrLf & mcntFPstrB_NAME(intSlot)
                            .BackColor = mcntFPcolBColor(intSlot)
                            .ForeColor = mcntFPcolFColor(intSlot)
                            .Enabled = mcntFPintF_FUNC(intSlot)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpgbBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpgbBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpgbBar.Maximum)
            End Select
        End Sub

        'F1～F12 (1～12) を表示中の面のスロットとして押す
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            psbKey(intKey)
        End Sub

        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            mbtnKey(intKey - 1).Focus()
        End Sub

        Private Sub psbKey(ByVal intKey As Integer)
            Dim intSlot As Integer = intKey + (mintSet - 1) * 12
            If mcntFPintF_FUNC(intSlot) Then RaiseEvent cntFkey_Down(intSlot)
        End Sub

    End Class

End Namespace
