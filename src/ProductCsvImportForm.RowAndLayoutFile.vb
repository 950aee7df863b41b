' Resets and fills rows of the shared product array gudtSYOHN, and loads the screen and CSV layout
' definition that the import depends on. SubGobjSyohn_New puts one row back to blank defaults.
' SubSYOHN_TAXPBAISU_Set reads that row's department code and, when global switches allow, copies
' the department's tax and point-multiplier values from gdtbBumon. subXml_画面定義_Read picks a layout
' file path, deserializes it into mXml画面定義 using the shared serializer and Shift_JIS, and then
' calls subXml_to_項目Data. When no file exists, subXML_NoFile first builds a default layout and
' writes it to that same path, so both branches map a populated mXml画面定義.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Text
Imports System.Windows.Forms
Imports System.IO
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form
    'Xml関連

    '-------------------------------------------------------------------------------
    '   項目データクリア処理
    '   
    '   引数    ：intLine  --> 商品配列Index
    '   
    '   戻り値  ：
    '   
    '   備考    ：
    '-------------------------------------------------------------------------------
    Private Sub SubGobjSyohn_New(ByVal intLine As Integer)
        ' Sets every field of the row at intLine to 0, an empty string or False, so that no values
        ' are left over from an earlier use of the slot; intLine must be a valid index into
        ' gudtSYOHN or the With block throws. Because mintBUMON becomes 0 here, calling
        ' SubSYOHN_TAXPBAISU_Set right after a reset changes nothing.
        With gudtSYOHN(intLine)
            .mintKAISYA = 0                  '会社（migration)
            .mintTENPO = 0                   '店舗（migration)
            .mlngCD = 0                      '商品
            .mlngSCD = 0                     'サブ
            .mstrNM = ""                     '漢字名
            .mstrKANA = ""                   'カナ名
            .mstrKIKAKU = ""                 '規格
            .mintBUMON = 0                   '部門
            .mintMAKER = 0                   'メーカー
            .mintCLASS = 0                   'クラス
            .mintREPOT = 0                   'レポート
            .mstrHINBAN = ""                 '品番
            .mstrCOLOR = ""                  'カラー
            .mstrSSIZE = ""                  'サイズ
            .mintURITAX = 0                  '売上税
            .mintSIRTAX = 0                  '仕入税
            .mintITAK = 0                    '委託区分
            .mintSETKUB = 0                  'セット区分
            .mintNKUBN1 = 0                  '値引１区分
            .mintNKUBN2 = 0                  '値引２区分
            .mintPBAISU = 0                  'ポイント倍数
            .mintMIX = 0                     'ミックス
            .mintTANABAN = 0                 '棚番号
            .mlngTANTO = 0                   '担当者２０１８新
            .mintSYUKYU = 0                  '酒級
            .mdecDOSUU = 0                   '度数
            .mdecYOURYOU = 0                 '容量
            .mdecIRISUU = 0                  '入り数
            .mintTANI = 0                    '単位
            .mdecTEIKA = 0                   '定価
            .mdecIDKIN = 0                   '移動平均原価
            .mintSIIRE = 0                   '仕入先
            '2019/09/19変更 売価・原価　税込・外区分を追加
            .mdecUKINS = 0                   '売価(税込)
            ' Tax-inclusive and tax-exclusive amounts are kept as separate fields, so each member
            ' of a pair is reset on its own; neither is worked out from the other here.
            .mdecUKIN = 0                   '売価(税抜)
            .mdecDKINS = 0                   '原価(税込)
            .mdecDKIN = 0                  '原価(税抜)
            .mdecTUKINS = 0                  '特売価(税込)
            .mdecTUKIN = 0                  '特売価(税抜)
            .mdecTDKINS = 0                  '特売原価(税込)
            .mdecTDKIN = 0                  '特売原価(税抜)

            .mintSIIRE1 = 0                  '仕入先1
            .mdecUKINS1 = 0                  '売価1(税込)
            .mdecUKIN1 = 0                  '売価1(税抜)
            .mdecDKINS1 = 0                  '原価1(税込)
            .mdecDKIN1 = 0                  '原価1(税抜)
            .mintSIIRE2 = 0                  '仕入先2
            .mdecUKINS2 = 0                  '売価2(税込)
            .mdecUKIN2 = 0                  '売価2(税抜)
            .mdecDKINS2 = 0                  '原価2(税込)
            .mdecDKIN2 = 0                  '原価2(税抜)

            .mdecKUKIN1 = 0                  '顧客単価1        
            .mdecKUKIN2 = 0                  '顧客単価2        
            .mdecKUKIN3 = 0                  '顧客単価3        
            .mintUDATE = 0                   '最終売上日        
            .mintSETDATE = 0                 '最初仕入日        
            .mintHENDATE = 0                 '最終仕入日        
            .mintDELDATE = 0                 '最終削除日        
            .mintKOSDATE = 0                 '最終更新日        
            .mintKOSTIME = 0                 '最終更新時間       
            .mintTNMTNO = 0                  '端末ＩＤ
            .mstrPGMID = ""                  'ＰＧＭＩＤ
            .mintSSDATE = 0                  '開始日2005.07.26追加
            .mintESDATE = 0                  '終了日2005.07.26追加
            .mintCOLONO = 0                 'カラー番号
            .mintSIZENO = 0                 'サイズ番号
            .mintKISETU = 0                 '季節
            .mintGENKA = 0                 '原価金額
            .mintPRES = 0                  'プレス
            .mintKIKAKCD1 = 0              '企画コード１
            .mintKIKAKCD2 = 0              '企画コード２
            .mintKIKAKCD3 = 0              '企画コード３
            .mintKIKAKCD4 = 0              '企画コード４
            .mintKIKAKCD5 = 0              '企画コード５
            .mintKIKAKCD6 = 0              '企画コード６
            .mintHINKUBN1 = 0              '品番コード１
            .mintHINKUBN2 = 0              '品番コード２
            .mdecZKOSU = 0
            .mdecZDKEI = 0
            .mdecZUKEI = 0
            ' Unlike the other string fields, mstrOPEN1 is reset to a single space instead of an
            ' empty string.
            .mstrOPEN1 = " "
            .mintKINKYU = 0                 ' 2019/09/09 追加
            .mintKDATE = 0                  ' 2019/09/30 追加
            .mdecHUkin1 = 0
            .mdecHUkin1S = 0
            .mdecHUkin2 = 0
            .mdecHUkin2S = 0
            .mdecHUkin3 = 0
            .mdecHUkin3S = 0
            .mdecHUkin4 = 0
            .mdecHUkin4S = 0
            .mdecHUkin5 = 0
            .mdecHUkin5S = 0
            .mdecHUkin6 = 0
            .mdecHUkin6S = 0
            .mdecHUkin7 = 0
            .mdecHUkin7S = 0
            .mdecHUkin8 = 0
            .mdecHUkin8S = 0
            .mdecHUkin9 = 0
            .mdecHUkin9S = 0
            .mdecHUkin10 = 0
            .mdecHUkin10S = 0
            .mintHTDATE = 0
            .mintSMDATE = 0
            .mstrMEMO = ""
            .mintNBRITU = 0
            .mintHMINSUU = 0
            .mintHMAXSUU = 0
            .mstrGAZOU = ""
            .mintHATEN = 0
            .mdecTZAIKO = 0
            .mintMenKubn = 0
            .mintFPOINT = 0
            .mintHKUBN = 0
            .mdecHALOT = 0
            .mintHATDATE = 0
            .mintHinban_Flag = 0
            ' The row starts out as not selected for processing, and stays that way until other
            ' code sets the flag.
            .mblnTaisyou = False          '処理対象フラグ
            .mintERR = 0                  'エラー内容
            ' The error text also starts as a single space, while the numeric error code mintERR
            ' starts at 0.
            .mstrErr = " "                  'エラー内容
            .mintHinban_N = 0                  '品番
            .mintColor_N = 0                  'カラー
            '2020.01.14 start
            .mintHKosu = 0
            '2020.01.14 End  

            .mintHCDate = 0
            .mintBHDate = 0
            .mintHATEN = 0
            .mdecTZAIKO = 0
            ' Both insert flags start False, so a freshly reset row is not marked for either
            ' insert.
            .mblnSyohnInsert = False
            .mblnSyohnHInsert = False
        End With

    End Sub

    '-------------------------------------------------------------------------------
    '   商品部門データ設定処理
    '   
    '   引数    ：intLine  --> 明細位置
    '   
    '   戻り値  ：
    '   
    '   備考    ：
    '-------------------------------------------------------------------------------
    Private Sub SubSYOHN_TAXPBAISU_Set(ByVal intLine As Integer)
        ' DataRowCollection.Find takes an array of primary-key values, so this one-element array
        ' is used as the key. gdtbBumon needs a single-column primary key, or Find throws.
        Dim key(0) As Object
        Dim drwBumons As DataRow
        Dim intBumon As Integer
        '=========================================================================
        '   キーより商品部門データ検索
        '=========================================================================
        With gudtSYOHN(intLine)
            intBumon = .mintBUMON
        End With


        ' A department of 0 counts as not set, and no lookup is done. The row then keeps the tax
        ' and point values it already had.
        If intBumon <> 0 Then
            key(0) = intBumon
            ' Find returns Nothing when no department row has this key. In that case the row is
            ' also left as it is.
            drwBumons = gdtbBumon.Rows.Find(key)

            If (drwBumons IsNot Nothing) Then
                ' 該当データあり
                If gintBUMON_TAX = 1 Then
                    If gintURITAX <> 99 Then
                        ' CInt converts the column value. A DBNull in URITAX, SIRTAX or PBAISU
                        ' makes CInt throw an InvalidCastException, and this method does not catch
                        ' it.
                        gudtSYOHN(intLine).mintURITAX = CInt(drwBumons.Item("URITAX"))
                    End If
                    If gintSIRTAX <> 99 Then
                        gudtSYOHN(intLine).mintSIRTAX = CInt(drwBumons.Item("SIRTAX"))
                    End If

                End If
                ' The point multiplier follows the same pattern as tax: gintBUMON_PBAISU must be
                ' 1, and gintPBAISU = 99 leaves the row's value alone.
                If gintBUMON_PBAISU = 1 Then
                    If gintPBAISU <> 99 Then
                        gudtSYOHN(intLine).mintPBAISU = CInt(drwBumons.Item("PBAISU"))
                    End If
                End If
            Else
                ' 該当データなし
            End If
        Else
            ' 未チェック
        End If

    End Sub
    '2020/06/18 Xml関連
    Private Sub subXml_画面定義_Read()
        ' The reader is only opened when the chosen file exists, and it is closed on both the
        ' success path and the error path.
        Dim objFileStreamXml As IO.StreamReader

        '画面定義ファイル存在チェック,無い場合項目指定(事前に項目及びタイトルは設定必要)
        If gobjCommDB.gintSYS_TYPE = 1 Then
            mstrXml画面定義_File = gstrIniCSV_READ_PATH & "\H1280QFB_商品CSV取込.Xml"
            If System.IO.File.Exists(mstrXml画面定義_File) = False Then   '20200729 緊急対応
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File '20200729 緊急対応
            End If                                                        '20200729 緊急対応
        Else
            ' Other system types always use the layout file in the application folder.
            mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        End If
        ' This check runs on the final chosen path, which may still not exist after the fallback.
        ' In that case the default-layout branch below runs.
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            ' Shift_JIS matches the encoding that subXML_NoFile writes with, so a default file
            ' written there reads back here without change.
            objFileStreamXml = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try

                ' The deserialized object replaces mXml画面定義 as a whole. A file that does not match
                ' the XmlData shape throws and ends up in the Catch.
                mXml画面定義 = CType(serializer.Deserialize(objFileStreamXml), XmlData)
                ' The file is closed before mapping, so subXml_to_項目Data runs without holding the
                ' file open.
                objFileStreamXml.Close()
                ' Copies the loaded definition into the item data that the import uses. An
                ' exception thrown inside this call is also caught below.
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1, MsgBoxStyle.OkOnly, Nothing)
                    End If
                End With

                ' Closing the reader a second time, when it was already closed before the failure,
                ' does not throw for a StreamReader.
                objFileStreamXml.Close()
                ' The form is closed and the method returns at once, so no mapping runs for a
                ' layout that failed to load.
                Me.Close()
                Exit Sub

            End Try
        Else
            ' Builds and saves the default layout, then maps it the same way as a loaded file.
            ' This call sits outside the Try, so a failure to write the file propagates to the
            ' caller instead of showing message 90.
            subXML_NoFile()
            subXml_to_項目Data()
        End If
    End Sub
    ''' <summary>
    ''' Fills every layout property with a comma-separated string. After the leading "Dummy" and a
    ''' label, the fields follow the order given in Xml名称: Flag, col, Check, Num, Zero, Byte.
    ''' Example: the 商品 line has Flag 0001, col 001, Num 001, Zero 0001 and Byte 0014. The path in
    ''' mstrXml画面定義_File must be set before this is called.
    ''' </summary>
    Private Sub subXML_NoFile()
        Dim objFileStreamXml As IO.StreamWriter    '20200713

        ' This first string names the field positions that every other layout string follows.
        mXml画面定義.Xml名称 = "Dummy,   商品ＣＳＶ取込オリジナル,Flag,col,Check,Num,Zero,Byte,,"
        ' The title line's col value is 014, while the type and header lines below use 000.
        mXml画面定義.Xmlタイトル = "Dummy, 商品ＣＳＶ取込Ｂ  処理,0000,014,00000,000,0000,0000,,"
        mXml画面定義.Xml種別 = "Dummy,                           ,0000,000,00000,000,0000,0000,,"
        mXml画面定義.Xmlヘダー = "Dummy,                     商品,0001,000,00000,000,0000,0000,,"
        mXml画面定義.Xml店舗 = "Dummy,                       店舗,0000,000,00000,001,0001,0005,,"
        ' The entries with Flag 0001 are the only ones given a non-zero col. For example 商品 is
        ' 001, 品番 002, 漢字 003 and カナ 004, and every entry with Flag 0000 has col 000.
        mXml画面定義.Xml商品 = "Dummy,                       商品,0001,001,00000,001,0001,0014,,"
        mXml画面定義.Xmlサブ = "Dummy,                   サブ商品,0000,000,00000,001,0000,0014,,"
        mXml画面定義.Xml漢字 = "Dummy,                 商品名漢字,0001,003,00000,000,0000,0050,,"
        mXml画面定義.Xmlカナ = "Dummy,                 商品名カナ,0001,004,00000,000,0000,0032,,"
        mXml画面定義.Xml規格 = "Dummy,                 商品名規格,0000,000,00000,000,0000,0016,,"
        mXml画面定義.Xml部門 = "Dummy,                       部門,0000,000,00000,001,0001,0004,,"
        mXml画面定義.Xmlメーカー = "Dummy,               メーカー,0000,000,00000,001,0000,0009,,"
        mXml画面定義.Xmlクラス = "Dummy,                   クラス,0000,000,00000,001,0000,0004,,"
        mXml画面定義.Xmlレポ = "Dummy,                   レポート,0000,000,00000,001,0000,0004,,"
        mXml画面定義.Xml品番 = "Dummy,                       品番,0001,002,00000,000,0000,0015,,"
        mXml画面定義.Xmlカラー = "Dummy,                 カラー名,0001,005,00000,000,0000,0010,,"
        mXml画面定義.Xmlサイズ = "Dummy,                 ザイズ名,0000,000,00000,000,0000,0010,,"
        mXml画面定義.Xml税売上 = "Dummy,                 税(売上),0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml税仕入 = "Dummy,                 税(仕入),0000,000,00000,001,0000,0001,,"

        mXml画面定義.Xml委託 = "Dummy,                   委託区分,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xmlセット = "Dummy,                 セット物,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml値引1 = "Dummy,                    値引１,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml値引2 = "Dummy,                    値引２,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xmlポイント = "Dummy,           ポイント倍数,0000,000,00000,001,0000,0002,,"
        mXml画面定義.Xmlミックス = "Dummy,           ミックマッチ,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml棚番 = "Dummy,                     棚番号,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml担当者 = "Dummy,                   担当者,0000,000,00000,001,0000,0005,,"
        mXml画面定義.Xml酒級 = "Dummy,                       酒級,0000,000,00000,001,0000,0002,,"
        mXml画面定義.Xml度数 = "Dummy,                       度数,0000,000,00000,001,0000,0002,,"

        mXml画面定義.Xml容量 = "Dummy,                       容量,0000,000,00000,001,0000,0008,,"
        ' Quantity-per-case and unit also have Flag set, with col values 007 and 006.
        mXml画面定義.Xml入り数 = "Dummy,                   入り数,0001,007,00000,001,0000,0011,,"
        mXml画面定義.Xml単位 = "Dummy,                       単位,0001,006,00000,001,0000,0002,,"
        mXml画面定義.Xml定価 = "Dummy,                       定価,0001,009,00000,001,0000,0011,,"

        mXml画面定義.Xml移動平均 = "Dummy,           移動平均原価,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml仕入先 = "Dummy,                   仕入先,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml売価込 = "Dummy,               売価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml売価 = "Dummy,                 売価(税抜),0001,013,00000,001,0000,0011,,"
        mXml画面定義.Xml原価込 = "Dummy,               原価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価 = "Dummy,                 原価(税抜),0001,012,00000,001,0000,0011,,"

        mXml画面定義.Xml特売価込 = "Dummy,         特売売価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特売価 = "Dummy,           特売売価(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価込 = "Dummy,         特売原価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価 = "Dummy,           特売原価(税抜),0000,000,00000,001,0000,0011,,"

        mXml画面定義.Xml仕入先1 = "Dummy,                 仕入先1,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml売価1込 = "Dummy,             売価1(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml売価1 = "Dummy,               売価1(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1込 = "Dummy,             原価1(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1 = "Dummy,               原価1(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml仕入先2 = "Dummy,                 仕入先2,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml売価2込 = "Dummy,             売価2(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml売価2 = "Dummy,               売価2(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2込 = "Dummy,             原価2(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2 = "Dummy,               原価2(税抜),0000,000,00000,001,0000,0011,,"

        mXml画面定義.Xml顧客単価1 = "Dummy,             顧客単価1,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価2 = "Dummy,             顧客単価2,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価3 = "Dummy,  　         顧客単価3,0000,000,00000,001,0000,0011,,"

        mXml画面定義.Xml最終売上 = "Dummy,               最終売上,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml最初仕入 = "Dummy,               最初仕入,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml最終仕入 = "Dummy,               最終仕入,0000,000,00000,001,0000,0008,,"

        mXml画面定義.Xmlカラー番 = "Dummy,               カラー番,0000,000,00000,001,0000,0004,,"
        mXml画面定義.Xmlサイズ番 = "Dummy,               サイズ番,0000,000,00000,001,0000,0004,,"
        mXml画面定義.Xml季節 = "Dummy,                       季節,0000,000,00000,001,0000,0002,,"
        mXml画面定義.Xml原価金額 = "Dummy,               原価金額,0000,000,00000,001,0000,0009,,"
        mXml画面定義.Xmlプレス = "Dummy,                   プレス,0000,000,00000,001,0000,0009,,"
        mXml画面定義.Xml企画1 = "Dummy,                     企画1,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml企画2 = "Dummy,                     企画2,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml企画3 = "Dummy,                     企画3,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml企画4 = "Dummy,                     企画4,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml企画5 = "Dummy,                     企画5,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml企画6 = "Dummy,                     企画6,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml品番1 = "Dummy,                     品番1,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml品番2 = "Dummy,                     品番2,0000,000,00000,001,0000,0003,,"

        mXml画面定義.Xml在庫数量 = "Dummy,               在庫数量,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫下代 = "Dummy,               在庫下代,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫上代 = "Dummy,               在庫上代,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml自由1 = "Dummy,                     自由1,0000,000,00000,000,0000,0010,,"
        mXml画面定義.Xml緊急登録 = "Dummy,               緊急登録,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml決済日付 = "Dummy,              決済日付,0000,000,00000,001,0000,0008,,"

        ' The first three customer-price entries have Flag set, with col 013, 014 and 015. Their
        ' tax-inclusive partners and price entries 4 to 10 are left at Flag 0000.
        mXml画面定義.Xml顧客売価1 = "Dummy,      売価区分1(抜き),0001,013,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価1S = "Dummy,     顧客売価1(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価2 = "Dummy,      売価区分2(抜き),0001,014,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価2S = "Dummy,     顧客売価2(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価3 = "Dummy,      売価区分3(抜き),0001,015,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価3S = "Dummy,     顧客売価3(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価4 = "Dummy,      顧客売価4(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価4S = "Dummy,     顧客売価4(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価5 = "Dummy,      顧客売価5(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価5S = "Dummy,     顧客売価5(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価6 = "Dummy,      顧客売価6(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価6S = "Dummy,     顧客売価6(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価7 = "Dummy,      顧客売価7(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価7S = "Dummy,     顧客売価7(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価8 = "Dummy,      顧客売価8(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価8S = "Dummy,     顧客売価8(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価9 = "Dummy,      顧客売価9(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価9S = "Dummy,     顧客売価9(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価10 = "Dummy,    顧客売価10(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価10S = "Dummy,   顧客売価10(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml発売日 = "Dummy,      　          発売日,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml締切日 = "Dummy,              　　締切日,0000,000,00000,001,0000,0008,,"
        '2021/03/22 add 
        mXml画面定義.Xmlメモ = "Dummy,                      メモ,0000,000,00000,000,0000,0050,,"
        mXml画面定義.Xml売上値引率 = "Dummy,          売上値引率,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml最小発注数 = "Dummy,          最小発注数,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml最大発注数 = "Dummy,          最大発注数,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml画像ファイル名 = "Dummy,   画像ファイル名,0000,000,00000,000,0000,0030,,"       '2021/03/22
        ' 免税区分 and 発注停止 are the only default entries with a Check value of 00001. 免税区分 also ends
        ' with a single trailing comma instead of two.
        mXml画面定義.Xml免税区分 = "Dummy,   免税区分,0000,000,00001,001,0001,0001,"
        mXml画面定義.Xml付与ポイント = "Dummy,      付与ポイント,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml発注区分 = "Dummy,              発注区分,0000,000,00000,001,0000,0001,,"
        ' The order-unit quantity is flagged with col 008, which ties it to the 008 slot among the
        ' flagged entries.
        mXml画面定義.Xml発注単位 = "Dummy,            発注単位数,0001,008,00000,001,0000,0008,,"
        mXml画面定義.Xml発注停止 = "Dummy,            発注停止日,0000,000,00001,001,0000,0008,,"
        mXml画面定義.Xml発注点 = "Dummy,                   発注点,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml適正在庫 = "Dummy,               適正在庫,0000,000,00000,001,0000,0008,,"

        ' The report header lists the printed columns followed by an error-code legend, and is
        ' padded with many empty trailing fields.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ライン,店舗,部門,商品,商品名称,エラー内容 (No)=NULL(N)=Numeric(Z)=Zero(B)=Byte(C)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' No printer is set by default.
        mXml画面定義.Xmlプリンター = ""

        '初期ファイル書き込み
        objFileStreamXml = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' Serializes the whole default layout with the same serializer used for reading, so the
        ' saved file has the shape that Deserialize expects.
        serializer.Serialize(objFileStreamXml, mXml画面定義)
        ' Closing the writer flushes the Shift_JIS output to disk before subXml_to_項目Data runs in
        ' the caller.
        objFileStreamXml.Close()
    End Sub
End Class
