'******************************************************************************
' 画面の仕事ごとのテスト (画面を表示し、キーを押して結果を読む)
'******************************************************************************
<Collection("画面")>
Public Class 画面Tests

    Private Const mstr見出し As String = "商品,品番,商品名,カナ,カラー,単位,入数,発注単位,定価,部門,,原価,売価,売価2,売価3"

    <Fact>
    Public Sub 起動_担当者とマスターと仕入先一覧()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        Assert.Equal("山田", Fncヘッダー(frm)(9))
        Assert.Equal(2, gdtbTenpo.Rows.Count)
        Assert.Equal(1, gdtbBumon.Rows.Count)
        Assert.Equal(1, Fnc項目(Of ComboBox)(frm, "CboSIIRE").Items.Count)
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub F11検索_件数表示と列不足()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        Dim strFile As String = FncCSV(mstr見出し, "1,A,名,ｶﾅ,赤,1,1,1,1,1,,1,1,1,1", "2,A,名,ｶﾅ,赤,1,1,1,1,1,,1,1,1,1")
        psb応答(Fncファイル(strFile))
        psbキー(frm, Keys.F11)
        Assert.Equal(strFile, Fnc文字(frm, "txtCSV_File"))
        Assert.Equal("2", Fnc文字(frm, "lblRead_Co"))

        psbキー(frm, Keys.F3)
        psb応答(Fncファイル(FncCSV(mstr見出し, "1,A,名")))
        psbキー(frm, Keys.F11)
        Assert.Contains("カラムが : 3 カラムしかありません。", mlstMsg.Last)
        Assert.Equal("", Fnc文字(frm, "lblRead_Co"))
        psb画面終了(frm)
    End Sub

End Class
