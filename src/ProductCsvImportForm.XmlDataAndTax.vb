' Holds the XmlData string structure and the tax, PDF-export and screen-reset routines of the
' product CSV import form. FncTAX_Comp resolves a department's tax number and sales-tax class from
' gdtbBumon, then passes them to FncTaxSyori. FncTaxSyori picks a rate from gdtbTax by change date
' and drives the shared gobj共通TAX object, whose fields must be set before its method runs.
' SubBumonTaxkubn_Get_Update fills the globals gintTaxBumon and gintTaxUKubn from a CSV line or
' the product master. subPDFFile_Out runs the shared save dialog and reports its status. sub画面初期化
' resets labels, function keys and the progress bar.
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every member is a String, so values are held as text and any numeric conversion has to
    ''' happen where a field is used.
    ''' </summary>
    Public Structure XmlData '//MOD---2018/05/16--
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml種別 As String
        Dim Xmlヘダー As String
        Dim Xml店舗 As String
        Dim Xml商品 As String
        Dim Xmlサブ As String
        Dim Xml漢字 As String
        Dim Xmlカナ As String
        Dim Xml規格 As String
        Dim Xml部門 As String
        Dim Xmlメーカー As String
        Dim Xmlクラス As String
        Dim Xmlレポ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml税売上 As String
        Dim Xml税仕入 As String
        Dim Xml委託 As String
        Dim Xmlセット As String
        Dim Xml値引1 As String
        Dim Xml値引2 As String
        Dim Xmlポイント As String
        Dim Xmlミックス As String
        Dim Xml棚番 As String
        Dim Xml担当者 As String
        Dim Xml酒級 As String
        Dim Xml度数 As String
        Dim Xml容量 As String
        Dim Xml入り数 As String
        Dim Xml単位 As String
        Dim Xml定価 As String
        Dim Xml移動平均 As String
        Dim Xml仕入先 As String
        Dim Xml売価込 As String
        Dim Xml売価 As String
        Dim Xml原価込 As String
        Dim Xml原価 As String
        Dim Xml特売価込 As String
        Dim Xml特売価 As String
        Dim Xml特原価込 As String
        Dim Xml特原価 As String
        Dim Xml仕入先1 As String
        Dim Xml売価1込 As String
        Dim Xml売価1 As String
        Dim Xml原価1込 As String
        Dim Xml原価1 As String
        Dim Xml仕入先2 As String
        Dim Xml売価2込 As String
        Dim Xml売価2 As String
        Dim Xml原価2込 As String
        Dim Xml原価2 As String
        Dim Xml顧客単価1 As String
        Dim Xml顧客単価2 As String
        Dim Xml顧客単価3 As String
        Dim Xml最終売上 As String
        Dim Xml最初仕入 As String
        Dim Xml最終仕入 As String
        Dim Xmlカラー番 As String
        Dim Xmlサイズ番 As String
        Dim Xml季節 As String
        Dim Xml原価金額 As String
        Dim Xmlプレス As String
        Dim Xml企画1 As String
        Dim Xml企画2 As String
        Dim Xml企画3 As String
        Dim Xml企画4 As String
        Dim Xml企画5 As String
        Dim Xml企画6 As String
        Dim Xml品番1 As String
        Dim Xml品番2 As String
        Dim Xml在庫数量 As String
        Dim Xml在庫下代 As String
        Dim Xml在庫上代 As String
        Dim Xml自由1 As String
        Dim Xml緊急登録 As String
        Dim Xml決済日付 As String
        Dim Xml顧客売価1 As String
        Dim Xml顧客売価1S As String
        Dim Xml顧客売価2 As String
        Dim Xml顧客売価2S As String
        Dim Xml顧客売価3 As String
        Dim Xml顧客売価3S As String
        Dim Xml顧客売価4 As String
        Dim Xml顧客売価4S As String
        Dim Xml顧客売価5 As String
        Dim Xml顧客売価5S As String
        Dim Xml顧客売価6 As String
        Dim Xml顧客売価6S As String
        Dim Xml顧客売価7 As String
        Dim Xml顧客売価7S As String
        Dim Xml顧客売価8 As String
        Dim Xml顧客売価8S As String
        Dim Xml顧客売価9 As String
        Dim Xml顧客売価9S As String
        Dim Xml顧客売価10 As String
        Dim Xml顧客売価10S As String
        Dim Xml発売日 As String
        Dim Xml締切日 As String
        Dim Xmlメモ As String
        Dim Xml売上値引率 As String
        Dim Xml最小発注数 As String
        Dim Xml最大発注数 As String
        Dim Xml画像ファイル名 As String
        Dim Xml免税区分 As String
        Dim Xml付与ポイント As String
        Dim Xml発注区分 As String
        Dim Xml発注単位 As String
        Dim Xml発注停止 As String
        Dim Xml発注点 As String
        Dim Xml適正在庫 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xmlプリンター As String
    End Structure

    ''' <summary>
    ''' Returns 0 only if FncTaxSyori returns 0. inttaxkubn is ByVal, so replacing it below never
    ''' changes the caller's variable.
    ''' </summary>
    Private Function FncTAX_Comp(ByVal decSou As Decimal, ByVal blnTAX As Boolean, ByVal intBUMON As Integer, ByVal inttaxkubn As Integer, ByVal intDATE As Integer, ByVal intKETA As Integer) As Decimal

        Dim intTAXnum As Integer
        Dim drbBumon As DataRow

        FncTAX_Comp = 0

        ' The digit count is written onto the shared tax object before any computation, so
        ' FncTaxSyori's later call on that object runs with this intKETA.
        gobj共通TAX.mintInKeta = intKETA

        Dim criteria(0) As Object
        criteria(0) = intBUMON


        ' Rows.Find with a one-element key array needs gdtbBumon to have a single-column primary
        ' key. An unknown department falls back to tax number 1 and class 0.
        drbBumon = gdtbBumon.Rows.Find(criteria)
        If drbBumon Is Nothing Then
            intTAXnum = 1
            inttaxkubn = 0
        Else
            intTAXnum = CInt(drbBumon("TAXNO"))
            ' Class 9 means "take it from the department". For example, with 9 passed and the
            ' row's URITAX set to 1, class 1 is used. Any other passed value is kept as given.
            If inttaxkubn = 9 Then
                inttaxkubn = CInt(drbBumon("URITAX"))
            End If
        End If

        ' Both branches differ only in the blnIN flag they pass, so blnTAX chooses the direction
        ' of conversion. The rounding mode always comes from the form's mintHasu.
        If blnTAX = True Then '税込算出なら
            FncTAX_Comp = FncTaxSyori(intDATE, intTAXnum, inttaxkubn, mintHasu, True, decSou)
        Else
            FncTAX_Comp = FncTaxSyori(intDATE, intTAXnum, inttaxkubn, mintHasu, False, decSou)
        End If

    End Function

    ''' <summary>
    ''' When intTaxKubn is 2, the whole lookup is skipped and decSouData is returned unchanged.
    ''' Otherwise the result is read back from the field of gobj共通TAX that matches the direction.
    ''' </summary>
    Private Function FncTaxSyori(ByVal intDate As Integer, ByVal intTaxNo As Integer, ByVal intTaxKubn As Integer, ByVal intHasu As Integer, ByVal blnIN As Boolean, ByVal decSouData As Decimal) As Decimal

        Dim drwTAX As DataRow
        Dim intTAXrt As Integer

        Dim decSyouhizei As Decimal
        decSyouhizei = decSouData

        Dim criteria(0) As Object
        If intTaxKubn <> 2 Then
            criteria(0) = intTaxNo
            drwTAX = gdtbTax.Rows.Find(criteria)
            If drwTAX Is Nothing Then
                '//売上にマスタがないときは95/04/01現在の税を採用
                criteria(0) = 1
                drwTAX = gdtbTax.Rows.Find(criteria)
                ' If neither the requested number nor row 1 exists, intTAXrt keeps its default of
                ' 0. The conversion below still runs with that rate.
                If drwTAX Is Nothing Then
                Else
                    '//税率値と変更日付を使って、税率を求める。
                    If CInt(drwTAX("ZDATE")) = 0 Or CInt(drwTAX("ZDATE")) > intDate Then
                        intTAXrt = CInt(drwTAX("RITU1"))
                    Else
                        intTAXrt = CInt(drwTAX("RITU2"))
                    End If
                End If
            Else
                '//税率値と変更日付を使って、税率を求める。
                If CInt(drwTAX("ZDATE")) = 0 Or CInt(drwTAX("ZDATE")) > intDate Then
                    ' RITU1 applies while ZDATE is 0 or later than intDate, and RITU2 applies from
                    ' ZDATE on. For example, with ZDATE 500, intDate 499 picks RITU1 and intDate
                    ' 500 picks RITU2.
                    intTAXrt = CInt(drwTAX("RITU1"))
                Else
                    intTAXrt = CInt(drwTAX("RITU2"))
                End If
            End If
            ' The input goes into mdecTAXOutData and the answer is read from mdecTAXInData after
            ' subTAXIN. The order of setting the fields, calling the method and then reading back
            ' matters because the object is shared.
            If blnIN = True Then '//税込をもとめる
                With gobj共通TAX
                    .mdecTAXOutData = decSouData
                    .mintInType = intHasu
                    .mintTAX = intTAXrt
                    .subTAXIN()
                End With

                decSyouhizei = gobj共通TAX.mdecTAXInData

            Else '//内消費税の時
                With gobj共通TAX
                    .mdecTAXInData = decSouData
                    .mintInType = intHasu
                    .mintTAX = intTAXrt
                    .subTAXOut()
                End With
                ' This is the mirror of the branch above. The input goes into mdecTAXInData and
                ' the answer is read from mdecTAXOutData after subTAXOut.
                decSyouhizei = gobj共通TAX.mdecTAXOutData

            End If
        End If
        Return decSyouhizei
    End Function

    ''' <summary>
    ''' Chooses the department and sales-tax class for CSV line intline and stores them in the
    ''' globals gintTaxBumon and gintTaxUKubn. It returns nothing, so callers read those globals
    ''' afterward.
    ''' </summary>
    Private Sub SubBumonTaxkubn_Get_Update(ByVal intline As Integer)

        '消費税、売上は商品マスターから引き継ぐ。

        With gobjSyohn
            ' The product object is cleared first so that no key or field from an earlier lookup
            ' leaks into this one. The key is the ini company plus the line's store and code.
            .sub商品_Clear_All()
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = gudtSYOHN(intline).mintTENPO
            .mudtSYOHN(0).mlngCD = gudtSYOHN(intline).mlngCD

            If .fnc商品_get() = True Then '商品マスターがある。
                ' A flag of 1 on item 8 or item 15 makes the CSV line's value win, even when the
                ' master row exists.
                If gudt項目Data(8).intFlag = 1 Then
                    gintTaxBumon = gudtSYOHN(intline).mintBUMON '// 部門税
                Else
                    gintTaxBumon = .mudtSYOHN(0).mintBUMON
                End If
                If gudt項目Data(15).intFlag = 1 Then
                    gintTaxUKubn = gudtSYOHN(intline).mintURITAX '// 売上税
                Else
                    gintTaxUKubn = .mudtSYOHN(0).mintURITAX
                End If
            Else
                ' With no master row, an unflagged item falls back to 0. In FncTAX_Comp,
                ' department 0 only matters if gdtbBumon has no row for it, in which case tax
                ' number 1 is used.
                If gudt項目Data(8).intFlag = 1 Then
                    gintTaxBumon = gudtSYOHN(intline).mintBUMON '// 部門税
                Else
                    gintTaxBumon = 0
                End If
                If gudt項目Data(15).intFlag = 1 Then
                    gintTaxUKubn = gudtSYOHN(intline).mintURITAX '// 売上税
                Else
                    gintTaxUKubn = 0
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the dialog's write status. Every case shows a message, but the text is replaced only
    ''' when FncGET_MSG succeeds, otherwise whatever message was already set is redisplayed.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        Dim strEXTFile As String

        ' Full-width and half-width spaces are stripped from the title. For example, "商品 一覧"
        ' becomes "商品一覧ＰＤＦ書出し", and the default name becomes "商品一覧_" plus gstrPGMID plus ".PDF".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "ＰＤＦ書出し"             '//タイトル
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH                '//初期パス
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") + "_" + gstrPGMID + ".PDF"      '//初期ファイル名
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"   '//フィルター
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"                   '//フィルターチェック文字
        gobjCommDB.pfcCSV_Write_Main()
        strEXTFile = gobjCommDB.mstrCSV_Write_File_Name
        ' Each write status shows its own message in the function-key panel's message area. The
        ' status is also returned so the caller can act on it.
        Select Case gobjCommDB.mintCSV_Write_Status
            ' Status 0 maps to message 29, 1 to 21, 2 to 22, and any other value to 20.
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(MES_MODE)
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(MES_MODE)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(MES_MODE)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(MES_MODE)
                End With
        End Select

        ' The value returned is the same status used for the message, so the caller can branch on
        ' it.
        subPDFFile_Out = gobjCommDB.mintCSV_Write_Status

    End Function

    ''' <summary>
    ''' Puts the form back to its pre-read state: the type and header notices, cleared count labels,
    ''' supplier "0", and all store selections released.
    ''' </summary>
    Public Sub sub画面初期化()

        lblTiTle.Text = Trim(gstrH1280QFBTitle) '//タイトル
        ' Only a flag value of 1 counts as present. Any other value shows the "no line" text.
        If gint1LineFlag = 1 Then '種別判定
            If gstr種別 = "" Then
                lbl種別.Text = "種別の行があります。"
            Else
                lbl種別.Text = "種別の行があります。" + "種別は : " + gstr種別 + " です。 "
            End If
        Else
            lbl種別.Text = "種別の行はありません。" '/2016/02/23　追加
        End If
        If gint2LineFlag = 1 Then 'ヘッダの判定
            lblヘッド.Text = "ヘッドの行があります。"
        Else
            lblヘッド.Text = "ヘッドの行はありません。" '/2016/02/23　追加
        End If

        txtCSV_File.Text = "" 'CSVファイル名称
        lblRead_Co.Text = "" '読込件数
        OkCountLabel.Text = "" 'OK
        NgCountLabel.Text = "" 'NG
        lblSyori_Co.Text = "" '処理件数
        lblTouroku_ICo.Text = "" '登録(追加)件数
        lblTouroku_UCo.Text = "" '更新
        OrderCountLabel.Text = "0"
        lblSyRitu_CO.Text = "0"
        gFrm店舗選択.mstr名称 = "対象店舗自由"
        gFrm店舗選択.subProc_Ｇ全解除()
        txtSiire.Text = "0"
        lblSiireNM.Text = ""
        ' Each key is marked enabled or disabled here, and these settings take effect only when
        ' subFkey_Function is called afterward.
        Fkey(1) = True
        Fkey(3) = True
        Fkey(5) = False
        Fkey(6) = False
        Fkey(7) = False
        Fkey(8) = False
        Fkey(10) = False
        Fkey(9) = True
        Fkey(11) = True
        Fkey(12) = False
        Fkey(13) = True
        Fkey(17) = True
        Fkey(21) = True
        ' Must come after all the Fkey assignments above so that the whole set is applied at once.
        Call subFkey_Function()

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(MES_MODE)
        ' Both progress values are zeroed before the progress bar is redrawn.
        CntFP.mcntFPintPbar(PB_MAX) = 0
        CntFP.mcntFPintPbar(PB_VAL) = 0
        CntFP.cntsubFP_Disp(PB_MODE)
    End Sub

End Class
