'******************************************************************************
' 仕事の下の規則 : 消費税の自動計算、日付チェック
'******************************************************************************
<Collection("画面")>
Public Class 規則Tests

    <Fact>
    Public Sub 消費税_変更日前後と部門不明と非課税()
        'TAXMF 1 : 20191001 より前 8%、以後 10% (端数 切捨て)
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        ' Wraps the form's FncTAX_Comp, called by name, so that each case passes only amount,
        ' flag, department, category and date, with a trailing 0 always appended.
        Dim fncTax = Function(decSou As Decimal, blnIn As Boolean, intBumon As Integer, intKubn As Integer, intDate As Integer) _
                         CDec(Fnc呼出(frm, "FncTAX_Comp", decSou, blnIn, intBumon, intKubn, intDate, 0))
        ' 999 × 1.08 = 1078.92, truncated to 1078 on the day before the change.
        Assert.Equal(1078D, fncTax(999D, True, 1, 0, 20190930))
        Assert.Equal(1100D, fncTax(1000D, True, 1, 0, 20191001))
        ' With the flag False and department 99, 1100 is expected back as 1000.
        Assert.Equal(1000D, fncTax(1100D, False, 99, 0, 20200101))
        ' Category 2 leaves the amount unchanged.
        Assert.Equal(1000D, fncTax(1000D, True, 1, 2, 20200101))
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub 日付チェック()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        Dim fncDate = Function(intDate As Integer) CBool(Fnc呼出(frm, "FncDate_Check", intDate))
        Assert.True(fncDate(20240229))
        ' 2023 is not a leap year, so February 29 is rejected.
        Assert.False(fncDate(20230229))
        Assert.False(fncDate(20231301))
        ' A zero date is expected to pass the check.
        Assert.True(fncDate(0))
        psb画面終了(frm)
    End Sub

End Class
