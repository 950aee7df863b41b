' Prepares the form and the program's shared state before any other work. It fixes the window
' style, runs the common start routine, then opens or reuses a database connection and hands that
' one connection and the common object to every shared master-access object. It then copies the
' initial settings into globals and reads a series of company-specific option values. Each option
' is first set to 0 and keeps that default when its lookup finds nothing. Supplier and store names
' are fetched last, once the connection and settings are in place.
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで必要です。"

    Public WithEvents lblSiireNM As Label
#End Region

    Private Sub mFrmH1280QFB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The version label comes from the assembly's ProductVersion and is held in a global for
        ' use elsewhere.
        gstrVER = "Ver " & Me.ProductVersion

        Me.ControlBox = False                                         '閉じるボタンを表示しない
        Me.Text = " "                                                 'タイトルバーをスペースのみにする
        Me.SizeGripStyle = Windows.Forms.SizeGripStyle.Hide             'フォームの右下にあるサイジンググリップ（手動リサイズ用の [領域]）を表示しないようにする 
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D      'ボーダースタイルを 3D にする 

        '初期設定取得
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath

        ' The startup path is given to the common object before its start routine is called below.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '========================================================
        '共通開始
        '========================================================
        If gobjCommDB.pfc共通開始() = False Then
            ' The End statement stops the whole process at once, so no later Load step or Form
            ' event runs after this message.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If


        '========================================================
        'データベースオープン
        '========================================================
        If mcnnMate.State = ConnectionState.Closed Then

            ' Only when this form's connection is closed does the common object open one, which
            ' the form then adopts; mblnDBOpen = True records that the connection was opened here.
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate

            mblnDBOpen = True
        Else
            ' An already open connection is reused by pushing it into the common object, and the
            ' flag is False because this form did not open it.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every shared object below receives the same connection from the common object, so all
        ' reads in this form go through one connection.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate

        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohnpr.mcnnMate = gobjCommDB.mcnnMate
        gobjLastSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn_H.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxMF.mcnnMate = gobjCommDB.mcnnMate
        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn配列.mcnnMate = gobjCommDB.mcnnMate

        gobjSyRitu.mcnnMate = gobjCommDB.mcnnMate


        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB

        gobjSiire.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSyohnpr.mobjcommDB = gobjCommDB
        gobjLastSiire.mobjcommDB = gobjCommDB
        gobjTaxMF.mobjcommDB = gobjCommDB

        gobjSyohn_H.mobjcommDB = gobjCommDB
        ' The store-selection form receives the common object through a field named gobjcommDB,
        ' unlike the mobjcommDB field used by the other objects.
        gFrm店舗選択.gobjcommDB = gobjCommDB
        gobjSyohn配列.mobjcommDB = gobjCommDB

        gobjSyRitu.mobjcommDB = gobjCommDB

        ' The system date is fetched first so that mintSYSDATE and mintSYSDATE_Time hold current
        ' values when the start date and time are copied.
        gobjCommDB.pfcGetSysdate()


        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '初期設定取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Settings are copied one to one from the common object's XML initial settings; the
        ' company value taken here is the key for every lookup below.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage
        gintIni最終仕入Set = gobjCommDB.Xml初期設定.Xml最終仕入Set

        ' The default of 0 stays in place unless the name lookup for main code 999, sub code 32
        ' succeeds.
        gintInI商品変更履歴 = 0
        With gobjSname
            ' Each lookup writes its key into element 0 of mudtSNAME, calls fncその他名_get, and reads
            ' the result back from that same element.
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 32
            If .fncその他名_get = True Then
                gintInI商品変更履歴 = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        '1：JAN18ケタ 0：ゼロ余計付加（デフォルト）
        gintJAN_Head = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 83
            ' Because this assignment comes after the one to 83, the lookup runs with sub code 48.
            .mudtSNAME(0).mlngSUB = 48
            If .fncその他名_get = True Then
                gintJAN_Head = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        '=============================================消費税自動レート設定 引上1:無 0:有=======================================================================================================
        gintAutoTaxInOut_In = 0  '税込用
        gintAutoTaxInOut_Up = 0  '税抜用
        'サーチマスタより価格引上列を設定（コード=999　サブコード=227）
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 227
            If .fncその他名_get = True Then
                ' VALUE1 of the sub code 227 record holds the tax-included flag, and VALUE2 holds
                ' the tax-excluded flag.
                gintAutoTaxInOut_In = .mudtSNAME(0).mdecVALUE1      '税込用
                gintAutoTaxInOut_Up = .mudtSNAME(0).mdecVALUE2      '税抜用
            End If
        End With
        '================================================================================================================================================

        '小数点以下の丸め処理
        mintHasu = 0
        With gobjSystm
            ' Unlike the name lookups, the system record set is cleared first and keyed only by
            ' company; the rounding setting stays 0 if no record is found.
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            If .fncシステム_get = True Then
                mintHasu = .mudtSYSTM(0).mintHASU
            End If
        End With

        'サーチマスタより下代（コード=999　サブコード=228）異動カンマ処理取得
        gintUpCommaSyori = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 228
            ' A failed lookup for sub code 228 leaves comma handling at 0.
            If .fncその他名_get = True Then
                gintUpCommaSyori = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'サーチマスタより品番マスタ処理（コード=999　サブコード=275）取得
        gintHinban_Syori = 0 '品番マスタ処理区分
        gintHinban_Update = 0 '品番マスタ更新内容
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 275
            ' A single sub code 275 record supplies both the process type (VALUE1) and the update
            ' content (VALUE2).
            If .fncその他名_get = True Then
                gintHinban_Syori = .mudtSNAME(0).mdecVALUE1 '品番マスタ処理区分
                gintHinban_Update = .mudtSNAME(0).mdecVALUE2 '品番マスタ更新内容
            End If
        End With

        'サーチマスタよりマスタ登録時課税方式種類の取得（コード=999　サブコード=284）
        'gintBUMON_TAX:課税方式　gintBUMON_PBAISU:売価比率
        gintBUMON_TAX = 0
        gintBUMON_PBAISU = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 284
            ' VALUE1 holds the taxation method and VALUE2 the selling-price ratio used at master
            ' registration; both stay 0 if no record exists.
            If .fncその他名_get = True Then
                gintBUMON_TAX = .mudtSNAME(0).mdecVALUE1
                gintBUMON_PBAISU = .mudtSNAME(0).mdecVALUE2
            End If
        End With
        ' The store-fixed flag is set to 1 unconditionally, before the supplier and store names
        ' are fetched.
        gint店舗固定 = 1
        ' Supplier names are read before store names, after the connection, company and options
        ' above have been set.
        Call subGetSiireNM()

        Call subGetTenpoNM()

    End Sub

End Class
