' Builds the item-definition table from the comma-separated entries of the loaded screen
' definition mXml画面定義, and also sets the screen titles, line flags, kind text and printer name.
' Each entry is split on commas and passed with a fixed slot number to sub各項目定義変換処理, so the slot
' number, not the order of reading, decides where an entry lands. Later entries are optional: a
' blank one falls back to a helper routine or to a built-in definition string, or its slot is left
' untouched. The report header goes through a separate converter, and mXml画面定義 must be populated
' before the method runs.
Partial Public Class ProductCsvImportForm
    Inherits Form

    ''' <summary>
    ''' Reads the screen definition once, from top to bottom, and writes its results into shared
    ''' variables. Slots are not filled in strict ascending order: 76 to 95 are filled in two
    ''' interleaved passes, and no call is made here for slot 1 or slot 105.
    ''' </summary>
    Public Sub subXml_to_項目Data()
        Dim strWk() As String

        ' This is the first write to the table, so it happens before any of the conversion calls
        ' below.
        gudt項目Data(0).intColam = 14

        ' Only the second comma field (index 1) is used. Split on an empty string gives a single
        ' empty element, so an entry with fewer than two fields makes strWk(1) throw
        ' IndexOutOfRangeException.
        strWk = Split(mXml画面定義.Xml名称, ",")
        gstrH1280QFBTitle = Trim(strWk(1))
        strWk = Split(mXml画面定義.Xmlタイトル, ",")
        gHeaderTitle = Trim(strWk(1))
        strWk = Split(mXml画面定義.Xml種別, ",")
        ' The third field is taken without trimming, so the 種別 entry needs at least three fields.
        ' The kind text comes from field 1 on the next line.
        gint1LineFlag = strWk(2)
        gstr種別 = Trim(strWk(1))
        strWk = Split(mXml画面定義.Xmlヘダー, ",")
        ' The header entry needs at least three fields. Only field 2 is read here, and the entry
        ' is never converted as a slot.
        gint2LineFlag = strWk(2)
        'XMl項目体系
        strWk = Split(mXml画面定義.Xmlタイトル, ",") : Call sub各項目定義変換処理(strWk, 0)
        ' This is zeroed between the title entry and the first item entry. Whatever it holds after
        ' the slot-0 conversion therefore does not carry into slots 2 onward.
        gintMax_colam = 0

        ' Slots 2 through 74 are converted unconditionally, one definition property each, in
        ' ascending order.
        strWk = Split(mXml画面定義.Xml店舗, ",") : Call sub各項目定義変換処理(strWk, 2)
        strWk = Split(mXml画面定義.Xml商品, ",") : Call sub各項目定義変換処理(strWk, 3)
        strWk = Split(mXml画面定義.Xmlサブ, ",") : Call sub各項目定義変換処理(strWk, 4)
        strWk = Split(mXml画面定義.Xml漢字, ",") : Call sub各項目定義変換処理(strWk, 5)
        strWk = Split(mXml画面定義.Xmlカナ, ",") : Call sub各項目定義変換処理(strWk, 6)
        strWk = Split(mXml画面定義.Xml規格, ",") : Call sub各項目定義変換処理(strWk, 7)
        strWk = Split(mXml画面定義.Xml部門, ",") : Call sub各項目定義変換処理(strWk, 8)
        strWk = Split(mXml画面定義.Xmlメーカー, ",") : Call sub各項目定義変換処理(strWk, 9)
        strWk = Split(mXml画面定義.Xmlクラス, ",") : Call sub各項目定義変換処理(strWk, 10)
        strWk = Split(mXml画面定義.Xmlレポ, ",") : Call sub各項目定義変換処理(strWk, 11)
        strWk = Split(mXml画面定義.Xml品番, ",") : Call sub各項目定義変換処理(strWk, 12)
        strWk = Split(mXml画面定義.Xmlカラー, ",") : Call sub各項目定義変換処理(strWk, 13)
        strWk = Split(mXml画面定義.Xmlサイズ, ",") : Call sub各項目定義変換処理(strWk, 14)
        strWk = Split(mXml画面定義.Xml税売上, ",") : Call sub各項目定義変換処理(strWk, 15)
        strWk = Split(mXml画面定義.Xml税仕入, ",") : Call sub各項目定義変換処理(strWk, 16)
        strWk = Split(mXml画面定義.Xml委託, ",") : Call sub各項目定義変換処理(strWk, 17)
        strWk = Split(mXml画面定義.Xmlセット, ",") : Call sub各項目定義変換処理(strWk, 18)

        strWk = Split(mXml画面定義.Xml値引1, ",") : Call sub各項目定義変換処理(strWk, 19)
        strWk = Split(mXml画面定義.Xml値引2, ",") : Call sub各項目定義変換処理(strWk, 20)
        strWk = Split(mXml画面定義.Xmlポイント, ",") : Call sub各項目定義変換処理(strWk, 21)
        strWk = Split(mXml画面定義.Xmlミックス, ",") : Call sub各項目定義変換処理(strWk, 22)
        strWk = Split(mXml画面定義.Xml棚番, ",") : Call sub各項目定義変換処理(strWk, 23)
        strWk = Split(mXml画面定義.Xml担当者, ",") : Call sub各項目定義変換処理(strWk, 24)

        strWk = Split(mXml画面定義.Xml酒級, ",") : Call sub各項目定義変換処理(strWk, 25)
        strWk = Split(mXml画面定義.Xml度数, ",") : Call sub各項目定義変換処理(strWk, 26)
        strWk = Split(mXml画面定義.Xml容量, ",") : Call sub各項目定義変換処理(strWk, 27)
        strWk = Split(mXml画面定義.Xml入り数, ",") : Call sub各項目定義変換処理(strWk, 28)
        strWk = Split(mXml画面定義.Xml単位, ",") : Call sub各項目定義変換処理(strWk, 29)
        strWk = Split(mXml画面定義.Xml定価, ",") : Call sub各項目定義変換処理(strWk, 30)
        strWk = Split(mXml画面定義.Xml移動平均, ",") : Call sub各項目定義変換処理(strWk, 31)
        strWk = Split(mXml画面定義.Xml仕入先, ",") : Call sub各項目定義変換処理(strWk, 32)
        strWk = Split(mXml画面定義.Xml売価込, ",") : Call sub各項目定義変換処理(strWk, 33)
        strWk = Split(mXml画面定義.Xml売価, ",") : Call sub各項目定義変換処理(strWk, 34)
        strWk = Split(mXml画面定義.Xml原価込, ",") : Call sub各項目定義変換処理(strWk, 35)
        strWk = Split(mXml画面定義.Xml原価, ",") : Call sub各項目定義変換処理(strWk, 36)
        strWk = Split(mXml画面定義.Xml特売価込, ",") : Call sub各項目定義変換処理(strWk, 37)
        strWk = Split(mXml画面定義.Xml特売価, ",") : Call sub各項目定義変換処理(strWk, 38)
        strWk = Split(mXml画面定義.Xml特原価込, ",") : Call sub各項目定義変換処理(strWk, 39)
        strWk = Split(mXml画面定義.Xml特原価, ",") : Call sub各項目定義変換処理(strWk, 40)
        strWk = Split(mXml画面定義.Xml仕入先1, ",") : Call sub各項目定義変換処理(strWk, 41)
        strWk = Split(mXml画面定義.Xml売価1込, ",") : Call sub各項目定義変換処理(strWk, 42)
        strWk = Split(mXml画面定義.Xml売価1, ",") : Call sub各項目定義変換処理(strWk, 43)
        strWk = Split(mXml画面定義.Xml原価1込, ",") : Call sub各項目定義変換処理(strWk, 44)
        strWk = Split(mXml画面定義.Xml原価1, ",") : Call sub各項目定義変換処理(strWk, 45)
        strWk = Split(mXml画面定義.Xml仕入先2, ",") : Call sub各項目定義変換処理(strWk, 46)
        strWk = Split(mXml画面定義.Xml売価2込, ",") : Call sub各項目定義変換処理(strWk, 47)
        strWk = Split(mXml画面定義.Xml売価2, ",") : Call sub各項目定義変換処理(strWk, 48)
        strWk = Split(mXml画面定義.Xml原価2込, ",") : Call sub各項目定義変換処理(strWk, 49)
        strWk = Split(mXml画面定義.Xml原価2, ",") : Call sub各項目定義変換処理(strWk, 50)

        strWk = Split(mXml画面定義.Xml顧客単価1, ",") : Call sub各項目定義変換処理(strWk, 51)
        strWk = Split(mXml画面定義.Xml顧客単価2, ",") : Call sub各項目定義変換処理(strWk, 52)
        strWk = Split(mXml画面定義.Xml顧客単価3, ",") : Call sub各項目定義変換処理(strWk, 53)

        strWk = Split(mXml画面定義.Xml最終売上, ",") : Call sub各項目定義変換処理(strWk, 54)
        strWk = Split(mXml画面定義.Xml最初仕入, ",") : Call sub各項目定義変換処理(strWk, 55)
        strWk = Split(mXml画面定義.Xml最終仕入, ",") : Call sub各項目定義変換処理(strWk, 56)

        strWk = Split(mXml画面定義.Xmlカラー番, ",") : Call sub各項目定義変換処理(strWk, 57)
        strWk = Split(mXml画面定義.Xmlサイズ番, ",") : Call sub各項目定義変換処理(strWk, 58)

        strWk = Split(mXml画面定義.Xml季節, ",") : Call sub各項目定義変換処理(strWk, 59)
        strWk = Split(mXml画面定義.Xml原価金額, ",") : Call sub各項目定義変換処理(strWk, 60)
        strWk = Split(mXml画面定義.Xmlプレス, ",") : Call sub各項目定義変換処理(strWk, 61)

        strWk = Split(mXml画面定義.Xml企画1, ",") : Call sub各項目定義変換処理(strWk, 62)
        strWk = Split(mXml画面定義.Xml企画2, ",") : Call sub各項目定義変換処理(strWk, 63)
        strWk = Split(mXml画面定義.Xml企画3, ",") : Call sub各項目定義変換処理(strWk, 64)
        strWk = Split(mXml画面定義.Xml企画4, ",") : Call sub各項目定義変換処理(strWk, 65)
        strWk = Split(mXml画面定義.Xml企画5, ",") : Call sub各項目定義変換処理(strWk, 66)
        strWk = Split(mXml画面定義.Xml企画6, ",") : Call sub各項目定義変換処理(strWk, 67)

        strWk = Split(mXml画面定義.Xml品番1, ",") : Call sub各項目定義変換処理(strWk, 68)
        strWk = Split(mXml画面定義.Xml品番2, ",") : Call sub各項目定義変換処理(strWk, 69)

        strWk = Split(mXml画面定義.Xml在庫数量, ",") : Call sub各項目定義変換処理(strWk, 70)
        strWk = Split(mXml画面定義.Xml在庫下代, ",") : Call sub各項目定義変換処理(strWk, 71)
        strWk = Split(mXml画面定義.Xml在庫上代, ",") : Call sub各項目定義変換処理(strWk, 72)

        strWk = Split(mXml画面定義.Xml自由1, ",") : Call sub各項目定義変換処理(strWk, 73)

        strWk = Split(mXml画面定義.Xml緊急登録, ",") : Call sub各項目定義変換処理(strWk, 74)
        ' For a String, VB's = Nothing is true for both Nothing and "", so an empty entry counts
        ' as absent. When 決済日付 is absent, subXml75_To_97_SET runs instead, and none of the Else
        ' branch is read, even if later entries such as 顧客売価1 are present.
        If mXml画面定義.Xml決済日付 = Nothing Then
            Call subXml75_To_97_SET()
        Else
            strWk = Split(mXml画面定義.Xml決済日付, ",") : Call sub各項目定義変換処理(strWk, 75)

            ' Each optional entry in this branch is skipped when blank, leaving its slot untouched
            ' by this method.
            If mXml画面定義.Xml顧客売価1 = Nothing Then
            Else
                ' Plain customer price n goes to slot 74+2n, so 1→76 up to 10→94.
                strWk = Split(mXml画面定義.Xml顧客売価1, ",") : Call sub各項目定義変換処理(strWk, 76)
            End If
            If mXml画面定義.Xml顧客売価2 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価2, ",") : Call sub各項目定義変換処理(strWk, 78)
            End If
            If mXml画面定義.Xml顧客売価3 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価3, ",") : Call sub各項目定義変換処理(strWk, 80)
            End If
            If mXml画面定義.Xml顧客売価4 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価4, ",") : Call sub各項目定義変換処理(strWk, 82)
            End If
            If mXml画面定義.Xml顧客売価5 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価5, ",") : Call sub各項目定義変換処理(strWk, 84)
            End If
            If mXml画面定義.Xml顧客売価6 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価6, ",") : Call sub各項目定義変換処理(strWk, 86)
            End If
            If mXml画面定義.Xml顧客売価7 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価7, ",") : Call sub各項目定義変換処理(strWk, 88)
            End If
            If mXml画面定義.Xml顧客売価8 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価8, ",") : Call sub各項目定義変換処理(strWk, 90)
            End If
            If mXml画面定義.Xml顧客売価9 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価9, ",") : Call sub各項目定義変換処理(strWk, 92)
            End If
            If mXml画面定義.Xml顧客売価10 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価10, ",") : Call sub各項目定義変換処理(strWk, 94)
            End If
            ' The S variants fill the odd slots 75+2n; for example, n=3 gives 81, right after
            ' plain price 3 at 80. Each pair ends up side by side even though the pairs are read
            ' in two passes.
            If mXml画面定義.Xml顧客売価1S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価1S, ",") : Call sub各項目定義変換処理(strWk, 77)
            End If
            If mXml画面定義.Xml顧客売価2S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価2S, ",") : Call sub各項目定義変換処理(strWk, 79)
            End If
            If mXml画面定義.Xml顧客売価3S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価3S, ",") : Call sub各項目定義変換処理(strWk, 81)
            End If
            If mXml画面定義.Xml顧客売価4S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価4S, ",") : Call sub各項目定義変換処理(strWk, 83)
            End If
            If mXml画面定義.Xml顧客売価5S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価5S, ",") : Call sub各項目定義変換処理(strWk, 85)
            End If
            If mXml画面定義.Xml顧客売価6S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価6S, ",") : Call sub各項目定義変換処理(strWk, 87)
            End If
            If mXml画面定義.Xml顧客売価7S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価7S, ",") : Call sub各項目定義変換処理(strWk, 89)
            End If
            If mXml画面定義.Xml顧客売価8S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価8S, ",") : Call sub各項目定義変換処理(strWk, 91)
            End If
            If mXml画面定義.Xml顧客売価9S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価9S, ",") : Call sub各項目定義変換処理(strWk, 93)
            End If
            If mXml画面定義.Xml顧客売価10S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価10S, ",") : Call sub各項目定義変換処理(strWk, 95)
            End If

            ' Slots 96 and 97 complete the range handled by the fallback above, and each is read
            ' only when present.
            If mXml画面定義.Xml発売日 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml発売日, ",") : Call sub各項目定義変換処理(strWk, 96)
            End If
            If mXml画面定義.Xml締切日 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml締切日, ",") : Call sub各項目定義変換処理(strWk, 97)
            End If

        End If

        ' Slot 98 is the only slot governed by this check.
        If mXml画面定義.Xmlメモ = Nothing Then
            Call subXml98_SET()
        Else
            strWk = Split(mXml画面定義.Xmlメモ, ",") : Call sub各項目定義変換処理(strWk, 98)
        End If

        ' Only the presence of 売上値引率 decides whether subXml99_To_101_SET runs. 最小発注数 and 最大発注数
        ' below are still checked on their own and converted after it when present.
        If mXml画面定義.Xml売上値引率 = Nothing Then
            Call subXml99_To_101_SET()
        Else
            strWk = Split(mXml画面定義.Xml売上値引率, ",") : Call sub各項目定義変換処理(strWk, 99)
        End If
        If mXml画面定義.Xml最小発注数 = Nothing Then
        Else
            strWk = Split(mXml画面定義.Xml最小発注数, ",") : Call sub各項目定義変換処理(strWk, 100)
        End If
        If mXml画面定義.Xml最大発注数 = Nothing Then
        Else
            strWk = Split(mXml画面定義.Xml最大発注数, ",") : Call sub各項目定義変換処理(strWk, 101)
        End If
        If mXml画面定義.Xml画像ファイル名 = Nothing Then
            ' Slot 102 either comes from the definition or comes from the fallback routine.
            Call subXml102_To_102_SET()
        Else
            strWk = Split(mXml画面定義.Xml画像ファイル名, ",") : Call sub各項目定義変換処理(strWk, 102)
        End If


        If mXml画面定義.Xml免税区分 = Nothing Then
            ' This built-in definition is used when the entry is absent. Splitting it gives ten
            ' fields: "Dummy" at index 0, the label at index 1 and two trailing empty fields. In
            ' each built-in string the fourth field is the slot number plus one, so slot 103
            ' carries 104.
            Dim WkTBLstr As String = "Dummy,          　　　免税区分,0000,104,00000,001,0000,0001,,"
            strWk = Split(WkTBLstr, ",") : Call sub各項目定義変換処理(strWk, 103)
        Else
            strWk = Split(mXml画面定義.Xml免税区分, ",") : Call sub各項目定義変換処理(strWk, 103)
        End If

        If mXml画面定義.Xml付与ポイント = Nothing Then
            ' Slot 104 carries 105 in its fourth field. No call is made for slot 105, so the next
            ' entry jumps to slot 106.
            Dim WkTBLstr As String = "Dummy,      付与ポイント,0000,105,00000,001,0000,0003,,"
            strWk = Split(WkTBLstr, ",") : Call sub各項目定義変換処理(strWk, 104)
        Else
            strWk = Split(mXml画面定義.Xml付与ポイント, ",") : Call sub各項目定義変換処理(strWk, 104)
        End If

        If mXml画面定義.Xml発注区分 = Nothing Then
            ' From here the same pattern continues up to slot 110, whose built-in fourth field is
            ' 111.
            Dim WkTBLstr As String = "Dummy,                  発注区分,0001,107,00000,001,0000,0001,,"
            strWk = Split(WkTBLstr, ",") : Call sub各項目定義変換処理(strWk, 106)
        Else
            strWk = Split(mXml画面定義.Xml発注区分, ",") : Call sub各項目定義変換処理(strWk, 106)
        End If
        If mXml画面定義.Xml発注単位 = Nothing Then
            Dim WkTBLstr As String = "Dummy,                  発注単位,0001,108,00000,001,0000,0006,,"
            strWk = Split(WkTBLstr, ",") : Call sub各項目定義変換処理(strWk, 107)
        Else
            strWk = Split(mXml画面定義.Xml発注単位, ",") : Call sub各項目定義変換処理(strWk, 107)
        End If
        If mXml画面定義.Xml発注停止 = Nothing Then
            Dim WkTBLstr As String = "Dummy,                  発注停止,0001,109,00000,001,0000,0008,,"
            strWk = Split(WkTBLstr, ",") : Call sub各項目定義変換処理(strWk, 108)
        Else
            strWk = Split(mXml画面定義.Xml発注停止, ",") : Call sub各項目定義変換処理(strWk, 108)
        End If
        If mXml画面定義.Xml発注点 = Nothing Then
            Dim WkTBLstr As String = "Dummy,                  発注点,0001,110,00000,001,0000,0006,,"
            strWk = Split(WkTBLstr, ",") : Call sub各項目定義変換処理(strWk, 109)
        Else
            strWk = Split(mXml画面定義.Xml発注点, ",") : Call sub各項目定義変換処理(strWk, 109)
        End If
        If mXml画面定義.Xml適正在庫 = Nothing Then
            Dim WkTBLstr As String = "Dummy,                適正在庫,0001,111,00000,001,0000,0008,,"
            strWk = Split(WkTBLstr, ",") : Call sub各項目定義変換処理(strWk, 110)
        Else
            strWk = Split(mXml画面定義.Xml適正在庫, ",") : Call sub各項目定義変換処理(strWk, 110)
        End If
        ' After all item slots are filled, report header A goes through its own converter with
        ' index 0, separate from the item table's slot 0.
        strWk = Split(mXml画面定義.Xml帳票ヘッダーA, ",") : Call sub帳票ヘッダー項目定義変換処理(strWk, 0)
        ' The printer name is copied whole, without splitting.
        gstrPrinterNm = mXml画面定義.Xmlプリンター
    End Sub
End Class
