'******************************************************************************
' スタンドイン : 共通部品 cntHaedPanel.cntHeadPanel (画面ヘッダー)
'               0:タイトル 1:プログラムID 2:バージョン 3/4:店舗 5/6:端末 7/8/9:担当者
'******************************************************************************
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        Public mcntHP_NAME(9) As String
        Private mlblName(9) As Label

        Public Sub New()
            Me.Size = New Size(1012, 96)
            Dim intX() As Integer = {4, 760, 880, 276, 366, 436, 526, 596, 676, 756}
            Dim intY() As Integer = {8, 8, 8, 40, 40, 40, 40, 40, 40, 40}
            Dim intW() As Integer = {740, 116, 128, 90, 66, 90, 66, 80, 76, 252}
            For intI As Integer = 0 To 9
                mlblName(intI) = New Label
                mlblName(intI).SetBounds(intX(intI), intY(intI), intW(intI), 26)
                Me.Controls.Add(mlblName(intI))
            Next
            mlblName(0).Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 9
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub

    End Class

End Namespace
