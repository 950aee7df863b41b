' Runs the import of the rows held in gudtSYOHN into the database behind mcnnMate, started from
' sub実行処理 once insert and/or update mode and a supplier are chosen. sub実行処理_Main first calls
' FncTanakan_Delete and then FncTanakan_Insert配列 with one entry per valid row, and commits that
' work on its own. It then opens a second transaction for a fixed chain of stages: product insert,
' product update, Fnc送信商品_処理, order insert and update, and rate insert, update and send, each run
' only if the one before returned True, ending in one Commit or Rollback. The stages share
' module-level state: the valid-row count gintYukouMax, the DataTables gdtbSyohn, gdtbSyohnH,
' gdtbSyRituC and gdtbSyRituD used as in-memory key lookups, the per-row flags mblnSyohnInsert and
' mblnTaisyou, and the array buffers of gobjSyohn配列 and gobjSyRitu, which are cleared, sized and
' filled before each batch call.
Imports System.Data.OleDb
Imports Oracle.DataAccess.Client
Imports cls共通処理
Imports clsCommDB
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    '　処理概要   : 商品マスター データー取得
    '******************************************************************************
    Private Function Fnc商品MF_Get() As Boolean
        ' blnFlag starts True and becomes False as soon as either batch call reports failure;
        ' sub実行処理_Main then rolls back.
        Dim blnFlag As Boolean = True
        Dim KenCo As Integer
        '商品マスターデーター
        Dim ii As Integer
        Dim KOU As Integer          'インポートイメージデーター
        Dim jj As Integer
        Dim JuY As Integer

        ' KenCo is the number of loaded rows, read back from the label text; gudtSYOHN is walked
        ' from index 1 to KenCo, so it is used as 1-based.
        KenCo = CInt(Me.lblRead_Co.Text)

        Dim dtbSyohnMF As New DataTable()

        ' gintYukouMax counts rows whose mintERR is 0 and sizes the buffers filled here and in the
        ' insert and update stages. Example: KenCo = 5 with errors on rows 2 and 4 gives
        ' gintYukouMax = 3.
        gintYukouMax = 0
        For ii = 1 To KenCo
            If (gudtSYOHN(ii).mintERR) = 0 Then
                gintYukouMax = gintYukouMax + 1
            End If
        Next ii

        ' All four lookup tables are emptied so no key from an earlier run can be found by
        ' FncSyhon_Check or FncSyrituC_Check; each is refilled before the stage that searches it.
        gdtbSyohn.Clear()                                                       '商品マスター６５
        gdtbSyohnH.Clear()                                                      '商品発注マスター３４
        gdtbSyRituC.Clear()                                                     '商品掛率マスター
        gdtbSyRituD.Clear()

        With gobjSyohn配列
            .gintKAISYA = gintIni会社                                           '会社
            .gintTENPO = gintIni店舗                                            '店舗
            .gintTNMTNO = gintIni端末                                           '端末NO
            ' The arrays are resized and filled only when FncTanakan_Delete returns True; on False
            ' nothing is inserted and the function returns False.
            If .FncTanakan_Delete() = True Then                                 '商品付属マスター削除
                ' ReDim to gintYukouMax - 1 gives one 0-based slot per valid row; with no valid
                ' rows the bound is -1 and the arrays are empty.
                ReDim .mintKAISYA(gintYukouMax - 1)
                ReDim .mintTENPO(gintYukouMax - 1)
                ReDim .mintTNMTNO(gintYukouMax - 1)
                ReDim .mintTTENPO(gintYukouMax - 1)
                ReDim .mintTBUMON(gintYukouMax - 1)
                ReDim .mlngTJAN(gintYukouMax - 1)
                ReDim .mintTYOU(gintYukouMax - 1)
                ReDim .mintTANA(gintYukouMax - 1)
                ' JuY is the last filled slot, starting at -1 so the first valid row lands in slot
                ' 0; rows with an error take no slot, so slots stay dense. In the example above,
                ' rows 1, 3 and 5 fill slots 0, 1 and 2.
                JuY = -1
                For ii = 1 To KenCo
                    If (gudtSYOHN(ii).mintERR) = 0 Then
                        JuY = JuY + 1
                        .mintKAISYA(JuY) = gintIni会社                          '会社
                        .mintTENPO(JuY) = gintIni店舗                           '店舗
                        .mintTNMTNO(JuY) = gintIni端末                          '端末NO
                        .mintTTENPO(JuY) = 0                                    '店舗
                        .mintTBUMON(JuY) = 0                                    '部門
                        .mlngTJAN(JuY) = gudtSYOHN(ii).mlngCD                   'JANコード
                        .mintTYOU(JuY) = 0                                      '帳場区分
                        .mintTANA(JuY) = 0                                      '棚番
                    End If
                Next ii

                ' gintMax tells the batch call how many slots to use; JuY + 1 equals gintYukouMax
                ' here because both count the same rows.
                .gintMax = JuY + 1                                              ' Maxセット
                If .FncTanakan_Insert配列() = True Then
                Else
                    blnFlag = False
                End If
            Else
                blnFlag = False
            End If
        End With
        Return blnFlag
    End Function

    '******************************************************************************
    '　処理概要   : 実行処理
    '　機能説明   : 未入力チェック 追加モード
    '******************************************************************************
    Private Sub sub実行処理()
        Dim KenCo As Integer
        KenCo = CInt(Me.lblRead_Co.Text)
        '--------------------------------------------------------------
        gblnInsert = chkNEW.Checked
        ' The check boxes are copied into globals that the insert and update stages read; with
        ' both unchecked nothing runs.
        gblnUpdate = chkUPDATE.Checked
        If gblnInsert = False And gblnUpdate = False Then
            MsgBox("データーの変更条件（新規・変更）が設定されていません。")
            Exit Sub
        End If
        ' CInt needs numeric text in txtSiire; 0 stops here, and the same value is later written
        ' as the supplier of every inserted product row.
        If CInt(Me.txtSiire.Text) = 0 Then
            MsgBox("仕入先が設定されていません。")
            Exit Sub
        End If
        sub実行処理_Main()
        '-----------------------------------------------------------------
    End Sub
    Private Sub sub実行処理_Main()
        Dim KenCo As Integer
        Dim Ky As Integer
        Dim blnFlag As Boolean
        KenCo = CInt(Me.lblRead_Co.Text)
        blnFlag = True
        ' Function key 12 is disabled and the key state redrawn by subFkey_Function before any
        ' database work starts.
        Fkey(12) = False    ' 処理中は終了出来ない
        Call subFkey_Function()
        ' The bar has nine steps, one per value set below from 1 to 9; on success it is forced to
        ' its maximum.
        CntFP.mcntFPintPbar(PB_MAX) = 9                         ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ最大数

        CntFP.mcntFPintPbar(PB_VAL) = 1                         ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ位置
        Call CntFP.cntsubFP_Disp(PB_MODE)                       ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
        CntFP.mcntFPstrMsg = "実行準備中です。"                 ' メッセージセット
        Call CntFP.cntsubFP_Disp(MES_MODE)                      ' メッセージ表示
        CntFP.Refresh()

        'TAXKUBN取得
        Call SubTAXInOut()
        '出力対象外
        For Ky = 2 To UBound(gobjSyohn配列.mbln有効)                                   '明細
            gobjSyohn配列.mbln有効(Ky) = False
        Next
        ' After the loop above clears indices 2 upward, indices up to gintSyohn_Max follow
        ' gudt項目Data(Ky).intFlag (non-zero means True), except 76, 78, 80 and 107, which the empty
        ' Case leaves False; 8 and 32 are then forced True whatever their flag. Indices 0 and 1
        ' are not touched, and Fnc商品MF_処理_Update later overwrites 0 to 130 with its own set.
        For Ky = 2 To gintSyohn_Max                                                     '明細
            Select Case Ky
                Case 76, 78, 80, 107
                Case Else
                    gobjSyohn配列.mbln有効(Ky) = If(gudt項目Data(Ky).intFlag = 0, False, True)
            End Select
        Next
        '商品マスター
        gobjSyohn配列.mbln有効(8) = True
        '商品掛率マスター
        gobjSyohn配列.mbln有効(32) = True
        ' The same transaction object is handed to gobjSyohn配列 and gobjSyRitu, and it is the one
        ' this form commits or rolls back.
        mtrnOracle = mcnnMate.BeginTransaction
        gobjSyohn配列.mtrnOracle = mtrnOracle                                          ' トランザクションセット
        gobjSyRitu.mtrnOracle = mtrnOracle                                             ' トランザクションセット
        '================================================================================================
        '商品マスターデーター取得
        If Fnc商品MF_Get() = True Then
            Me.lblSyori_Co.Text = Format(gintYukouMax, "#,##0")
            Me.lblSyori_Co.Refresh()

            ' Committing here keeps the work of Fnc商品MF_Get even if a later stage fails; the new
            ' transaction must be handed again to both objects, which still hold the committed
            ' one.
            mtrnOracle.Commit()
            mtrnOracle = mcnnMate.BeginTransaction
            gobjSyohn配列.mtrnOracle = mtrnOracle                                          ' トランザクションセット
            gobjSyRitu.mtrnOracle = mtrnOracle                                             ' トランザクションセット
            ' gdtbSyohn is reloaded so FncSyhon_Check can decide insert versus update per code;
            ' both product stages depend on this load and on the keys the insert stage appends to
            ' it.
            gdtbSyohn.Clear()
            With gobjSyohn配列
                .gintKAISYA = gintIni会社                                           '会社
                .gintTENPO = gintIni店舗                                            '店舗
                .gintTNMTNO = gintIni端末                                           '端末NO
                Call .FncSyohn_Select_F1280MTA(gdtbSyohn)                           '商品マスター
            End With
            CntFP.mcntFPintPbar(PB_VAL) = 2
            Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
            CntFP.mcntFPstrMsg = "商品新規処理中です。"                  ' メッセージセット
            Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
            CntFP.Refresh()

            ' Each stage runs only when the previous one returned True; any False sets blnFlag
            ' False and skips all remaining stages, so the Rollback below covers everything since
            ' the commit above.
            If Fnc商品MF_処理_Insert() = True Then
                CntFP.mcntFPintPbar(PB_VAL) = 3
                Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
                CntFP.mcntFPstrMsg = "商品変更処理中です。"                  ' メッセージセット
                Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
                CntFP.Refresh()

                If Fnc商品MF_処理_Update() = True Then
                    CntFP.mcntFPintPbar(PB_VAL) = 4
                    Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
                    CntFP.mcntFPstrMsg = "商品送信処理中です。"                  ' メッセージセット
                    Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
                    CntFP.Refresh()

                    If Fnc送信商品_処理() = True Then
                        CntFP.mcntFPintPbar(PB_VAL) = 5
                        Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
                        CntFP.mcntFPstrMsg = "商品発注新規処理中です。"                  ' メッセージセット
                        Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
                        CntFP.Refresh()

                        ' gdtbSyohn is emptied once the product stages are done, and gdtbSyohnH is
                        ' reloaded for the order stages; FncSyhonH_Check searches it by store and
                        ' code.
                        gdtbSyohn.Clear()
                        gdtbSyohnH.Clear()
                        With gobjSyohn配列
                            .gintKAISYA = gintIni会社                                           '会社
                            .gintTENPO = gintIni店舗                                            '店舗
                            .gintTNMTNO = gintIni端末                                           '端末NO
                            Call .FncSyohnH_Select_F1280MTA(gdtbSyohnH)                         '商品発注マスター
                        End With

                        If Fnc商品発注_Insert() = True Then
                            CntFP.mcntFPintPbar(PB_VAL) = 6
                            Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
                            CntFP.mcntFPstrMsg = "商品発注更新処理中です。"                  ' メッセージセット
                            Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
                            CntFP.Refresh()

                            If Fnc商品発注_Update() = True Then
                                gdtbSyohnH.Clear()

                                CntFP.mcntFPintPbar(PB_VAL) = 7
                                Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
                                CntFP.mcntFPstrMsg = "商品掛率新規処理中です。"                  ' メッセージセット
                                Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
                                CntFP.Refresh()

                                ' gdtbSyRituD is rebuilt from the loaded rows, three per valid
                                ' row, and gdtbSyRituC is reloaded next so FncSyrituC_Check can
                                ' tell new rate rows from existing ones.
                                Call subgudtSyohn_To_gdtbSyRituD()


                                gdtbSyRituC.Clear()                                                     '商品掛率マスター
                                With gobjSyRitu
                                    .gintKAISYA = gintIni会社                                           '会社
                                    .gintTENPO = gintIni店舗                                            '店舗
                                    .gintTNMTNO = gintIni端末                                           '端末NO
                                    Call .FncSyritu_Select_F1280QFB(gdtbSyRituC)                        '商品掛率マスター
                                End With

                                If Fnc商品掛率_Insert() = True Then
                                    CntFP.mcntFPintPbar(PB_VAL) = 8
                                    Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
                                    CntFP.mcntFPstrMsg = "商品掛率更新処理中です。"                  ' メッセージセット
                                    Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
                                    CntFP.Refresh()

                                    If Fnc商品掛率_UpDate() = True Then
                                        CntFP.mcntFPintPbar(PB_VAL) = 9
                                        Call CntFP.cntsubFP_Disp(PB_MODE)                        ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
                                        CntFP.mcntFPstrMsg = "商品掛率送信処理中です。"                  ' メッセージセット
                                        Call CntFP.cntsubFP_Disp(MES_MODE)                        ' メッセージ表示
                                        CntFP.Refresh()

                                        If Fnc商品掛率_送信() = True Then
                                            gdtbSyRituC.Clear()
                                        Else
                                            blnFlag = False
                                        End If
                                    Else
                                        blnFlag = False
                                    End If
                                Else
                                    blnFlag = False
                                End If
                            Else
                                blnFlag = False
                            End If
                        Else
                            blnFlag = False
                        End If
                    Else
                        blnFlag = False
                    End If
                Else
                    blnFlag = False
                End If
            Else
                blnFlag = False
            End If
        Else
            blnFlag = False
        End If
        '================================================================================================
        If blnFlag = True Then
            ' The commit happens only when every stage succeeded; sub画面初期化 then resets the screen,
            ' which is not reset on failure.
            mtrnOracle.Commit()
            CntFP.mcntFPintPbar(PB_VAL) = CntFP.mcntFPintPbar(PB_MAX)
            CntFP.cntsubFP_Disp(PB_MODE)                                  ' ﾌﾟﾛｸﾞﾚｽﾊﾞｰ設定
            CntFP.mcntFPstrMsg = ""                                       ' Clear
            CntFP.cntsubFP_Disp(MES_MODE)                                 ' メッセージ表示
            CntFP.Refresh()
            MsgBox("実行処理を終了しました。")
            Call sub画面初期化()
        Else
            ' Rollback undoes only the second transaction; what was committed right after
            ' Fnc商品MF_Get remains.
            mtrnOracle.Rollback()
            MsgBox("実行中にエラーが発生しました。")
        End If
    End Sub

    ''' <summary>
    ''' For each valid row, and only when gintAutoTaxInOut_In is 1, calls SubBumonTaxkubn_Get_Insert
    ''' and then SubAutoTaxInOut_Main with the row index, in that order. For any other setting the
    ''' loop does nothing. It runs before BeginTransaction in sub実行処理_Main.
    ''' </summary>
    Private Sub SubTAXInOut()
        Dim KenCo As Integer
        Dim Ky As Integer
        KenCo = CInt(Me.lblRead_Co.Text)
        For Ky = 1 To KenCo
            With gudtSYOHN(Ky)
                If .mintERR = 0 Then
                    If gintAutoTaxInOut_In = 1 Then

                        Call SubBumonTaxkubn_Get_Insert(Ky)
                        Call SubAutoTaxInOut_Main(Ky)                                                   '変更
                    End If

                End If
            End With
        Next Ky
    End Sub
    '******************************************************************************
    '　処理概要   : 商品マスター処理
    '******************************************************************************
    Private Function Fnc商品MF_処理_Insert() As Boolean
        ' Returns True when insert mode is off or no row qualifies; False only when
        ' FncSyohn_InSert配列 fails or, with history on, FncSyohnPR_InsertSelect配列 fails.
        Dim blnFlag As Boolean = True
        Dim KenCo As Integer
        '商品マスターデーター
        Dim ii As Integer
        Dim KOU As Integer          'インポートイメージデーター
        Dim jj As Integer
        Dim Err_Info As Integer     'ｴﾗｰ情報
        Dim SPMFG As Integer
        KenCo = CInt(Me.lblRead_Co.Text)

        ' gintTouroku_UCo is zeroed here as well; Fnc商品MF_処理_Update sets it again.
        gintTouroku_ICo = 0
        gintTouroku_UCo = 0
        '新規追加処理データーチェック

        '======================================================================
        If gblnInsert = True Then
            ' The buffer is cleared and sized for gintYukouMax rows, the most that can be
            ' inserted, since only rows with mintERR 0 take a slot.
            gobjSyohn配列.SubSyohn配列_Clear()                                                 ' 商品マスター
            gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)

            Dim JuY As Integer
            Dim TSCD As Integer
            Dim JANCD As Int64
            JuY = -1
            For ii = 1 To KenCo
                With gudtSYOHN(ii)
                    If .mintERR = 0 Then
                        TSCD = 0
                        JANCD = .mlngCD
                        ' TSCD is passed by value and stays 0, so every lookup is against store 0,
                        ' the same store subSyohn配列_Data_In_set writes.
                        If FncSyhon_Check(TSCD, JANCD) = False Then
                            .mblnTaisyou = True
                            ' mblnSyohnInsert makes Fnc商品MF_処理_Update skip this row; without it a
                            ' row inserted here would also be found in gdtbSyohn and updated in
                            ' the same run.
                            .mblnSyohnInsert = True
                            JuY = JuY + 1
                            Call subSyohn配列_Data_In_set(TSCD, ii, JuY)                   ' 商品マスター
                            ' Appending the key makes a later row with the same code look
                            ' existing: with two valid rows sharing one code, the first is
                            ' inserted, the second is not, and the update stage picks up the
                            ' second because its mblnSyohnInsert stays False.
                            Dim drRow As DataRow = gdtbSyohn.NewRow
                            drRow("TENPO") = TSCD
                            drRow("CD") = JANCD
                            gdtbSyohn.Rows.Add(drRow)

                        End If
                    End If
                End With
            Next ii
            With gobjSyohn配列
                ' No batch call is made when no row qualified; gintMax is left unchanged and
                ' blnFlag stays True.
                If JuY > -1 Then
                    .gintMax = JuY + 1
                    If .FncSyohn_InSert配列() = True Then
                        '================================================================================
                        If gintInI商品変更履歴 = 1 Then
                            ' History rows are written only after the insert succeeded and only
                            ' when gintInI商品変更履歴 is 1; mode 1 is used here and 2 in the update
                            ' stage.
                            .mintPR_MODE = 1                                           'モード（1:追加、2:変更、3:削除）
                            .mintPR_TNMTNO = gintIni端末                 '端末NO
                            .mlngPR_TANTO = glngIni担当者                 '担当者ｸﾞﾙｰﾌﾟ
                            .mstrPR_PGMID = gstrPGMID              'プログラムＩＤ
                            ' Date and time are stored as integers parsed from formatted text; for
                            ' example 14:05:09 gives "140509" and then 140509.
                            .mintPR_DATE = CInt(Format(Now(), "yyyyMMdd"))    '変更日付yyyyMMdd
                            .mintPR_TIME = CInt(Format(Now(), "HHmmss"))     '変更時間HHmmss
                            If .FncSyohnPR_InsertSelect配列() = True Then
                            Else
                                blnFlag = False
                            End If
                            '================================================================================
                        End If
                        '================================================================================
                    Else
                        blnFlag = False
                    End If                                         ' 商品マスター
                End If
            End With
            gobjSyohn配列.SubSyohn配列_Clear()                                                 ' 商品マスター
            ' JuY + 1 is the number of rows put in the batch, 0 when none; it is set and shown
            ' even when the insert call failed.
            gintTouroku_ICo = JuY + 1
            Me.lblTouroku_ICo.Text = Format(gintTouroku_ICo, "#,##0")
            Me.lblTouroku_ICo.Refresh()
        End If
        Return blnFlag
    End Function

    '******************************************************************************
    '　処理概要   : 商品マスター処理
    '******************************************************************************
    Private Function FncSyhon_Check(ByVal intTenpo As Integer, ByVal lngJAN As Long) As Boolean
        Dim blnFunction As Boolean = False
        Dim objArray(1) As Object
        objArray(0) = intTenpo
        objArray(1) = lngJAN
        ' DataRowCollection.Find matches the array against the table's primary key columns in
        ' order, so gdtbSyohn needs a two-column key, store then code, and Find throws when the
        ' table has no primary key. Returns True when a row with that key exists.
        Dim dr As DataRow = gdtbSyohn.Rows.Find(objArray)
        If dr Is Nothing Then
            blnFunction = False
        Else
            blnFunction = True
        End If
        Return blnFunction
    End Function
    '******************************************************************************
    '　処理概要   : 商品発注マスター処理
    '******************************************************************************
    Private Function FncSyhonH_Check(ByVal intTenpo As Integer, ByVal lngJAN As Long) As Boolean
        Dim blnFunction As Boolean = False
        Dim objArray(1) As Object
        objArray(0) = intTenpo
        objArray(1) = lngJAN
        ' Same lookup against gdtbSyohnH, with the same store-then-code key order.
        Dim dr As DataRow = gdtbSyohnH.Rows.Find(objArray)
        If dr Is Nothing Then
            blnFunction = False
        Else
            blnFunction = True
        End If
        Return blnFunction
    End Function
    '******************************************************************************
    '　処理概要   : 商品マスター処理
    '******************************************************************************
    Private Sub subSyohn配列_Data_In_set(ByVal intTenpo As Integer, ByVal intLine As Integer, ByVal intJ As Integer)

        ' Fills slot intJ from line intLine of gudtSYOHN; the slot must exist, so SubSyohn配列_ReDim
        ' has to run first.
        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社                  '会社コード
            ' Store 0 here matches the store 0 used by the FncSyhon_Check lookups, so inserted
            ' keys and looked-up keys agree.
            .mintTENPO(intJ) = 0      '店舗コード
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD                  'ＪＡＮコード
            ' The code read from the row goes into both mlngCD and mlngSCD.
            .mlngSCD(intJ) = gudtSYOHN(intLine).mlngCD
            .mstrNM(intJ) = gudtSYOHN(intLine).mstrNM                  '商品名
            .mstrKANA(intJ) = gudtSYOHN(intLine).mstrKANA                  '商品名読み
            .mintBUMON(intJ) = 1                  '部門コード
            .mstrHINBAN(intJ) = gudtSYOHN(intLine).mstrHINBAN                   '品番
            .mstrCOLOR(intJ) = gudtSYOHN(intLine).mstrCOLOR                  '規格名
            .mdecIRISUU(intJ) = gudtSYOHN(intLine).mdecIRISUU                         'セット入数
            .mintTANI(intJ) = gudtSYOHN(intLine).mintTANI                         '単位区分
            .mdecTEIKA(intJ) = gudtSYOHN(intLine).mdecTEIKA                  '定価
            ' Every row gets the supplier typed in txtSiire, which sub実行処理 requires to be
            ' non-zero.
            .mintSIIRE(intJ) = CInt(Me.txtSiire.Text)                  '商品仕入先
            .mdecUKINS(intJ) = gudtSYOHN(intLine).mdecUKINS                  '売上値引額 単価
            .mdecUKIN(intJ) = gudtSYOHN(intLine).mdecUKIN                  '売上金額  単価
            .mdecDKINS(intJ) = gudtSYOHN(intLine).mdecDKINS                  '添加値引額 原価
            .mdecDKIN(intJ) = gudtSYOHN(intLine).mdecDKIN                  '添加金額  原価
            ' Set and update dates are today; change and delete dates start at 0.
            .mintSETDATE(intJ) = CInt(Format(Now(), "yyyyMMdd"))                       '設定日(yyyyMMdd)
            .mintHENDATE(intJ) = 0                     '変更日
            .mintDELDATE(intJ) = 0                     '削除日
            .mintKOSDATE(intJ) = CInt(Format(Now(), "yyyyMMdd"))                        '更新日(yyyyMMdd)
            .mintKOSTIME(intJ) = CInt(Format(Now(), "HHmmss"))                          '更新時間(HHmmss)
            .mintTNMTNO(intJ) = gintIni端末                            '端末№
            .mstrPGMID(intJ) = gstrPGMID                 'プログラムＩＤ
            .mintDATE(intJ) = CInt(Format(Now(), "yyyyMMdd"))                       '更新日
        End With

    End Sub
    '******************************************************************************
    '　処理概要   : 商品マスター処理
    '******************************************************************************
    Private Sub subSyohn配列_Data_In_set_SSYOHN(ByVal intTenpo As Integer, ByVal intLine As Integer, ByVal intJ As Integer)

        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社              '会社コード
            ' Unlike subSyohn配列_Data_In_set, the store comes from intTenpo and only the three key
            ' fields are filled.
            .mintTENPO(intJ) = intTenpo                 '店舗コード
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD   'ＪＡＮコード
        End With

    End Sub
    '******************************************************************************
    '　処理概要   : 商品発注マスター処理
    '******************************************************************************
    Private Sub subSyohnH配列_Data_In_set(ByVal intTenpo As Integer, ByVal intLine As Integer, ByVal intJ As Integer)

        ' Fills an order slot: order lot from the row, store and the other order fields 0, dates,
        ' terminal and program ID as in subSyohn配列_Data_In_set.
        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社              '会社コード
            .mintTENPO(intJ) = 0                        '店舗コード
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD   'ＪＡＮコード
            .mintHKUBN(intJ) = 0
            .mintHATEN(intJ) = 0
            .mdecHALOT(intJ) = gudtSYOHN(intLine).mdecHALOT
            .mdecTZAIKO(intJ) = 0
            .mintZHADATE(intJ) = 0
            .mintHATDATE(intJ) = 0
            .mintSETDATE(intJ) = CInt(Format(Now(), "yyyyMMdd"))                       '設定日(yyyyMMdd)
            .mintHENDATE(intJ) = 0                     '変更日
            .mintKOSDATE(intJ) = CInt(Format(Now(), "yyyyMMdd"))                        '更新日(yyyyMMdd)
            .mintKOSTIME(intJ) = CInt(Format(Now(), "HHmmss"))                          '更新時間(HHmmss)
            .mintTNMTNO(intJ) = gintIni端末                            '端末№
            .mstrPGMID(intJ) = gstrPGMID                 'プログラムＩＤ

        End With

    End Sub

    ''' <summary>
    ''' Reads the next value of SYOHNSEQ_888 from DUAL, so each call consumes one sequence value.
    ''' Returns 0 when no row is read or when the query throws; the error is logged and not
    ''' rethrown.
    ''' </summary>
    Private Function FncSyohnSEQ_Get() As Integer
        Dim ReadCount As Integer
        Dim Jj As Integer

        Dim strSQL As String

        ReadCount = 0
        Jj = 0
        strSQL = "SELECT SYOHNSEQ_888.NEXTVAL FROM DUAL "
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            mdrdMate = mcmdMate.ExecuteReader()
            With mdrdMate
                If .Read Then
                    Jj = CInt(.Item(0))
                End If
            End With
        Catch ex As Exception
            Call gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
        End Try
        ' The shared reader is closed after the Try block on both the success and the error path.
        If mdrdMate IsNot Nothing Then mdrdMate.Close()
        Return Jj
    End Function

    '******************************************************************************
    '　処理概要   : 商品マスター処理
    '******************************************************************************
    Private Function Fnc商品MF_処理_Update() As Boolean
        ' Returns True when update mode is off or no row qualifies; False only when the batch
        ' update or its history insert fails.
        Dim blnFlag As Boolean = True
        Dim KenCo As Integer
        Dim ii As Integer
        Dim KOU As Integer          'インポートイメージデーター
        Dim jj As Integer
        Dim Err_Info As Integer     'ｴﾗｰ情報
        Dim SPMFG As Integer
        Dim intJ As Integer
        KenCo = CInt(Me.lblRead_Co.Text)

        gintTouroku_UCo = 0
        If gblnUpdate = True Then
            '更新処理
            gobjSyohn配列.SubSyohn配列_Clear()                                                 ' 商品マスター
            gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)
            Dim JuY As Integer
            JuY = -1
            Dim TSCD As Integer
            Dim JANCD As Int64
            For ii = 1 To KenCo
                With gudtSYOHN(ii)
                    ' A row is updated only if it is valid, was not inserted by Fnc商品MF_処理_Insert
                    ' in this run, and its code with store 0 is in gdtbSyohn, whether loaded from
                    ' the database or appended by the insert stage.
                    If .mintERR = 0 AndAlso .mblnSyohnInsert = False Then
                        TSCD = 0
                        JANCD = .mlngCD
                        If FncSyhon_Check(TSCD, JANCD) = True Then
                            .mblnTaisyou = True
                            JuY = JuY + 1
                            Call subSyohn配列_Data_In_set(TSCD, ii, JuY)                   ' 商品マスター
                        End If
                    End If
                End With
            Next ii
            With gobjSyohn配列
                ' Flags 0 to 130 are reset and only the listed ones switched on, discarding the
                ' selection built in sub実行処理_Main; 32 is switched on again below, but the forced 8
                ' stays off.
                For intJ = 0 To 130
                    .mbln有効(intJ) = False
                Next
                .mbln有効(12) = True                        ' JANコード
                .mbln有効(5) = True                               '品名（乗せかえ）
                .mbln有効(6) = True                               '品名（カナ）
                .mbln有効(13) = True                              '部門コード
                .mbln有効(29) = True                              '一次売価 単価
                .mbln有効(28) = True                              '売単価（税込）単価
                .mbln有効(30) = True                              '売上金額  '定価
                .mbln有効(32) = True                               'プライスカード用金額
                .mbln有効(33) = True                              '変更日付
                .mbln有効(34) = True                            ' 更新日付
                .mbln有効(35) = True                              '更新時間
                .mbln有効(36) = True                              '端末№

                ' As in the insert stage, no batch call is made when nothing qualified; the count
                ' below is still set, to 0.
                If JuY > -1 Then
                    .gintMax = JuY + 1
                    If .FncSyohn_UpDate配列() = True Then
                        '================================================================================
                        If gintInI商品変更履歴 = 1 Then
                            .mintPR_MODE = 2                                           'モード（1:追加、2:変更、3:削除）
                            .mintPR_TNMTNO = gintIni端末                 '端末NO
                            .mlngPR_TANTO = glngIni担当者                 '担当者ｸﾞﾙｰﾌﾟ
                            .mstrPR_PGMID = gstrPGMID              'プログラムＩＤ
                            .mintPR_DATE = CInt(Format(Now(), "yyyyMMdd"))    '変更日付yyyyMMdd
                            .mintPR_TIME = CInt(Format(Now(), "HHmmss"))     '変更時間HHmmss
                            If .FncSyohnPR_InsertSelect配列() = True Then
                            Else
                                blnFlag = False
                            End If
                            '================================================================================
                        End If
                        '================================================================================
                    Else
                        blnFlag = False
                    End If                                 ' 商品マスター
                End If

                gintTouroku_UCo = JuY + 1
                Me.lblTouroku_UCo.Text = Format(gintTouroku_UCo, "#,##0")
                Me.lblTouroku_UCo.Refresh()
            End With
        End If
        ' The buffer is cleared on every path, including when update mode is off.
        gobjSyohn配列.SubSyohn配列_Clear()                                                 ' 商品マスター
        Return blnFlag
    End Function


    '******************************************************************************
    '　処理概要   : 商品掛率マスター処理
    '******************************************************************************
    Private Sub subgudtSyohn_To_gdtbSyRituD()
        Dim KenCo As Integer
        Dim Ky As Integer
        Dim intGyou As Integer
        KenCo = CInt(Me.lblRead_Co.Text)
        ' Rebuilt from scratch: each valid row yields three rows with its code in MAIN and SUB 1,
        ' 2 and 3, holding mdecHUkin1 to 3 and the matching S values. Example: 4 valid rows give
        ' 12 rows, and a code found on two valid rows gives two rows for each MAIN and SUB pair.
        gdtbSyRituD.Clear()
        For Ky = 1 To KenCo
            With gudtSYOHN(Ky)
                If .mintERR = 0 Then
                    Dim drRow As DataRow = gdtbSyRituD.NewRow                       'データーテーブルに追加

                    drRow("MAIN") = .mlngCD
                    drRow("SUB") = 1
                    drRow("UKIN") = .mdecHUkin1
                    drRow("UKINS") = .mdecHUkin1S
                    gdtbSyRituD.Rows.Add(drRow)

                    drRow = gdtbSyRituD.NewRow                       'データーテーブルに追加

                    drRow("MAIN") = .mlngCD
                    drRow("SUB") = 2
                    drRow("UKIN") = .mdecHUkin2
                    drRow("UKINS") = .mdecHUkin2S
                    gdtbSyRituD.Rows.Add(drRow)

                    drRow = gdtbSyRituD.NewRow                       'データーテーブルに追加

                    drRow("MAIN") = .mlngCD
                    drRow("SUB") = 3
                    drRow("UKIN") = .mdecHUkin3
                    drRow("UKINS") = .mdecHUkin3S
                    gdtbSyRituD.Rows.Add(drRow)
                End If
            End With
        Next Ky
    End Sub
    '******************************************************************************
    '　処理概要   : 商品掛率マスター処理
    '******************************************************************************
    Private Function FncSyrituC_Check(ByVal lngMain As Long, ByVal intSub As Integer) As Boolean
        Dim blnFunction As Boolean = False
        Dim objArray(1) As Object
        objArray(0) = lngMain
        objArray(1) = intSub
        ' Looks up gdtbSyRituC by code then sub number, the pair built in
        ' subgudtSyohn_To_gdtbSyRituD, so the table's primary key must be in that order.
        Dim dr As DataRow = gdtbSyRituC.Rows.Find(objArray)
        If dr Is Nothing Then
            blnFunction = False
        Else
            blnFunction = True
        End If
        Return blnFunction
    End Function
    '******************************************************************************
    '　処理概要   : 商品掛率マスター処理
    '******************************************************************************
    Private Sub subSyritu配列_Data_In_Set(ByVal intTenpo As Integer, ByVal RowSD As DataRow, ByVal intJ As Integer)
        ' Fills slot intJ of gobjSyRitu from one gdtbSyRituD-shaped row; the name is blank and the
        ' rate 0, only key and amounts come from the row.
        With gobjSyRitu
            .mintKaisyaH(intJ) = gintIni会社                  '会社コード
            .mintTenpoH(intJ) = intTenpo            '店舗コード
            .mlngMainH(intJ) = CLng(RowSD("MAIN"))
            .mlngSubH(intJ) = CLng(RowSD("SUB"))
            .mstrNmH(intJ) = ""                  '適用名
            .mdecRituH(intJ) = 0                  '掛率
            ' CDec throws InvalidCastException on DBNull, so UKIN and UKINS must hold values; the
            ' rows built by subgudtSyohn_To_gdtbSyRituD fill both.
            .mdecUkinH(intJ) = CDec(RowSD("UKIN"))                   '売上金額  単価
            .mdecUKinsH(intJ) = CDec(RowSD("UKINS"))                  '売上値引額 単価
            .mintSetdateH(intJ) = CInt(Format(Now(), "yyyyMMdd"))                       '設定日(yyyyMMdd)
            .mintHendateH(intJ) = 0                     '変更日
            .mintKosdateH(intJ) = CInt(Format(Now(), "yyyyMMdd"))                        '更新日(yyyyMMdd)
            .mintKostimeH(intJ) = CInt(Format(Now(), "HHmmss"))                          '更新時間(HHmmss)
            .mintTnmtnoH(intJ) = gintIni端末                            '端末№
            .mstrPgmidH(intJ) = gstrPGMID                 'プログラムＩＤ
        End With

    End Sub

End Class
