'******************************************************************************
' スタンドイン : 共通ライブラリ cls共通処理 の消費税オブジェクト (gobj共通TAX)
'               税抜 ⇔ 税込 の計算と端数処理 (0:切捨て 1:四捨五入 2:切上げ)。
'******************************************************************************
Namespace cls共通処理

    Public Class cls消費税
        Public mintTAX As Integer                                      '税率(%)
        Public mintInType As Integer                                   '端数 0:切捨て 1:四捨五入 2:切上げ
        Public mintInKeta As Integer                                   '小数点以下の桁数
        Public mdecTAXInData As Decimal                                '税込
        Public mdecTAXOutData As Decimal                               '税抜

        '税抜 → 税込
        Public Sub subTAXIN()
            mdecTAXInData = pfc端数処理(mdecTAXOutData * (100 + mintTAX) / 100)
        End Sub

        '税込 → 税抜
        Public Sub subTAXOut()
            mdecTAXOutData = pfc端数処理(mdecTAXInData * 100 / (100 + mintTAX))
        End Sub

        Private Function pfc端数処理(ByVal decData As Decimal) As Decimal
            Dim decKeta As Decimal = CDec(10 ^ mintInKeta)
            Select Case mintInType
                Case 1
                    Return Math.Round(decData, mintInKeta, MidpointRounding.AwayFromZero)
                Case 2
                    Return Math.Sign(decData) * Math.Ceiling(Math.Abs(decData) * decKeta) / decKeta
                Case Else
                    Return Math.Truncate(decData * decKeta) / decKeta
            End Select
        End Function
    End Class

End Namespace
