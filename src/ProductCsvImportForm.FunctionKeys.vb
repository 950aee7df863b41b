' Runs the screen that searches for, reads and applies a product CSV file. On first display it
' fills the header panel CntHP and the function-key panel CntFP, then keeps asking for a staff
' code until a positive one is set. Every function key, whether pressed on the keyboard or on the
' panel, goes through CntFP_cntFkey_Down. The array Fkey holds the enabled state of keys 1 to 24:
' handlers change Fkey, then call subFkey_Function to copy it onto the panel. Search (F11) enables
' read (F10), and read enables execute (F12) and the error outputs (F5 to F8) according to the OK
' and NG counts.
Option Explicit On
Option Strict On

Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナで生成されたコード "

#End Region

#Region "Shown"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : FrmH1280QFB_Shown
    ' PROCEDURE 機能    : 画面表示時の初期設定
    ' 
    ' 返り値            : なし
    ' 機能説明          : ヘッダー・ファンクションキーの設定、担当者取得
    '----------------------------------------------------------------------
    Private Sub FrmH1280QFB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Clears the flags at indices 0 through 80 of gobjSyohn.mbln有効, 81 entries in all, before
        ' the screen definition is read and the panels are set up.
        Dim intI As Integer
        For intI = 0 To 80
            gobjSyohn.mbln有効(intI) = False
        Next
        Call subXml_画面定義_Read()
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()
        ' Header slots 0 to 8 hold the title, program id and version, then label and value pairs
        ' for store, terminal and staff. "####0" prints no leading zeros, so staff 7 shows as "7"
        ' until subTANTO_OK rewrites slot 8 as "00007"; slot 9 later gets the staff name.
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        CntHP.mcntHP_NAME(1) = gstrPGMID
        CntHP.mcntHP_NAME(2) = gstrVER
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        CntHP.mcntHP_Disp()

        ' Each key index gets five settings: enabled flag, key label, button caption, back colour
        ' and fore colour. Indices 13, 17 and 21 are 12 above 1, 5 and 9 and carry the labels "F1
        ' ", "F5 " and "F9 " with a trailing space. They are the keys that CntFP_cntFkey_Down
        ' handles as staff, settings and definition change.
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(1) = True     '終了
        CntFP.mcntFPstrL_NAME(1) = "F1"
        CntFP.mcntFPstrB_NAME(1) = "終了"
        CntFP.mcntFPcolBColor(1) = Color.LightCoral
        CntFP.mcntFPcolFColor(1) = Color.Black
        CntFP.mcntFPintF_FUNC(3) = True     '中止
        CntFP.mcntFPstrL_NAME(3) = "F3"
        CntFP.mcntFPstrB_NAME(3) = "中止"
        CntFP.mcntFPcolBColor(3) = Color.LightPink
        CntFP.mcntFPcolFColor(3) = Color.Red
        CntFP.mcntFPintF_FUNC(5) = True     'ｴﾗｰ表示
        CntFP.mcntFPstrL_NAME(5) = "F5"
        CntFP.mcntFPstrB_NAME(5) = "ｴﾗｰ表示"
        CntFP.mcntFPcolBColor(5) = gcolBフリー
        CntFP.mcntFPcolFColor(5) = gcolFフリー
        CntFP.mcntFPintF_FUNC(6) = True     'ｴﾗｰ印字
        CntFP.mcntFPstrL_NAME(6) = "F6"
        CntFP.mcntFPstrB_NAME(6) = "ｴﾗｰ印字"
        CntFP.mcntFPcolBColor(6) = gcolB新規
        CntFP.mcntFPcolFColor(6) = gcolF新規
        CntFP.mcntFPintF_FUNC(7) = True     'ｴﾗｰＰＤＦ
        CntFP.mcntFPstrL_NAME(7) = "F7"
        CntFP.mcntFPstrB_NAME(7) = "ｴﾗｰＰＤＦ"
        CntFP.mcntFPcolBColor(7) = gcolB変更
        CntFP.mcntFPcolFColor(7) = gcolF変更
        CntFP.mcntFPintF_FUNC(8) = True     'ｴﾗｰＣＳＶ
        CntFP.mcntFPstrL_NAME(8) = "F8"
        CntFP.mcntFPstrB_NAME(8) = "ｴﾗｰＣＳＶ"
        CntFP.mcntFPcolBColor(8) = gcolB削除
        CntFP.mcntFPcolFColor(8) = gcolF削除
        CntFP.mcntFPintF_FUNC(9) = True     '定義確認
        CntFP.mcntFPstrL_NAME(9) = "F9"
        CntFP.mcntFPstrB_NAME(9) = "定義確認"
        CntFP.mcntFPcolBColor(9) = gcolB印字
        CntFP.mcntFPcolFColor(9) = gcolF印字
        CntFP.mcntFPintF_FUNC(10) = True    '読込
        CntFP.mcntFPstrL_NAME(10) = "F10"
        CntFP.mcntFPstrB_NAME(10) = "読込"
        CntFP.mcntFPcolBColor(10) = Color.LightGray
        CntFP.mcntFPcolFColor(10) = Color.Black
        CntFP.mcntFPintF_FUNC(11) = True    '検索
        CntFP.mcntFPstrL_NAME(11) = "F11"
        CntFP.mcntFPstrB_NAME(11) = "検索"
        CntFP.mcntFPcolBColor(11) = Color.LightGray
        CntFP.mcntFPcolFColor(11) = Color.Black
        CntFP.mcntFPintF_FUNC(12) = True    '実行
        CntFP.mcntFPstrL_NAME(12) = "F12"
        CntFP.mcntFPstrB_NAME(12) = "実行"
        CntFP.mcntFPcolBColor(12) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(12) = Color.DarkGreen
        CntFP.mcntFPintF_FUNC(13) = True    '担当者
        CntFP.mcntFPstrL_NAME(13) = "F1 "
        CntFP.mcntFPstrB_NAME(13) = "担当者"
        CntFP.mcntFPcolBColor(13) = Color.LightGray
        CntFP.mcntFPcolFColor(13) = Color.Black
        CntFP.mcntFPintF_FUNC(21) = True    '定義変更
        CntFP.mcntFPstrL_NAME(21) = "F9 "
        CntFP.mcntFPstrB_NAME(21) = "定義変更"
        CntFP.mcntFPcolBColor(21) = Color.LightPink
        CntFP.mcntFPcolFColor(21) = Color.Red
        CntFP.mcntFPintF_FUNC(17) = True    '設定
        CntFP.mcntFPstrL_NAME(17) = "F5 "
        CntFP.mcntFPstrB_NAME(17) = "設定"
        CntFP.mcntFPcolBColor(17) = Color.LightGray
        CntFP.mcntFPcolFColor(17) = Color.Black

        ' Saves the enabled flags just set for keys 1 to 24 into Fkey. From here on Fkey is the
        ' state that subFkey_Function writes back to the panel, so later changes must go through
        ' Fkey.
        For intI = 1 To 24
            Fkey(intI) = CntFP.mcntFPintF_FUNC(intI)
        Next
        CntFP.cntsubFP_Disp(1)
        ' mblnChk_Cancel is cleared after the screen is initialised because subTANTO_Get skips its
        ' lookup entirely while that flag is True.
        Call sub画面初期化()
        mblnChk_Cancel = False
        ' Passing False looks up the staff code without a password prompt. If the lookup fails,
        ' subTANTO_Get opens the picker through subHome_Key_Down(0).
        Call subTANTO_Get(False)
        ' Slot 8 is reloaded from glngIni担当者, which only subTANTO_OK changes. The loop repeats the
        ' lookup while the code is 0 or less; for example, a stored 0 formats as "0", so CLng
        ' gives 0 and the user is asked again.
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            Call subTANTO_Get(False)
        Loop
        CntHP.mcntHP_Disp()
        ' Both check boxes start ticked before SubDataTable_set runs.
        chkNEW.Checked = True
        chkUPDATE.Checked = True
        Call SubDataTable_set()
    End Sub
#End Region

#Region "ファンクションキー設定"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : subFkey_Function
    ' PROCEDURE 機能    : ファンクションキーの有効・無効を反映
    ' 
    ' 返り値            : なし
    '----------------------------------------------------------------------
    Private Sub subFkey_Function()
        ' Copies Fkey 1 to 24 onto the panel and redraws it in mode 1. Callers set Fkey first and
        ' then call this; changing Fkey alone does not change the panel.
        Dim intI As Integer
        For intI = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub
#End Region

#Region "KeyDown"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : subTextBox_Leave                        
    ' PROCEDURE 機能    : textbox 汎用プロシージャー
    ' 
    ' 返り値            : 
    ' 機能説明          : textbox Leave.
    ' 
    ' 
    '----------------------------------------------------------------------
    Private Sub subTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Has no Handles clause, so it runs only for text boxes it is attached to with AddHandler.
        ' It keeps the active control at that moment in mconCONTROL.
        mconCONTROL = Me.ActiveControl
    End Sub
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : FrmH1280QFB_KeyDown                        
    ' PROCEDURE 機能    : KeyDownイベント                 
    ' 
    ' 返り値            : なし                 
    '----------------------------------------------------------------------
    Private Sub FrmH1280QFB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Holding Shift redraws the panel in mode 2, and releasing it (see KeyUp) restores
            ' mode 1.
            Case Keys.ShiftKey
                CntFP.cntsubFP_Disp(2)  'SHIFTキー'
            Case Keys.F1 To Keys.F24
                ' Keys.F1 to Keys.F24 are consecutive values, so this converts a key to 1 to 24:
                ' F5 gives 5 - 0 + 1 = 5 and F13 gives 13. These numbers match the Case values in
                ' CntFP_cntFkey_Down.
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
            Case Keys.Home
                ' The Home key acts only on a control whose Tag converts to 1008; CInt of an empty
                ' Tag gives 0, which matches no case.
                Select Case CInt(Me.ActiveControl.Tag)
                    Case 1008
                        Call Sub仕入先_検索(1008)
                End Select
        End Select
    End Sub
    Private Sub subForcus実行(ByVal intTabIndex As Integer)
    End Sub
#End Region

#Region "KeyUp"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : FrmH1280QFB_KeyUp                        
    ' PROCEDURE 機能    : keyupイベント
    ' 
    ' 返り値            : なし                 
    '----------------------------------------------------------------------
    Private Sub FrmH1280QFB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.ShiftKey
                ' Returns the panel to mode 1 when Shift is released.
                CntFP.cntsubFP_Disp(1)   'SHIFTキー'
        End Select
        ' Marks every key-up as handled, whatever the key.
        e.Handled = True
    End Sub
#End Region

#Region "CNT_BOTMフッターキーイベント呼び出し"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : CntFP_cntFkey_Mouse                        
    ' PROCEDURE 機能    : cnt_Botm_Botm 呼び出し                 
    ' 
    ' 返り値            : なし          
    '----------------------------------------------------------------------
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
    End Sub
#End Region
#Region "CNT_BOTMファンクションキー"
    ''' <summary>
    ''' Receives the key number 1 to 24 from the panel and performs the matching action. Numbers
    ''' with no Case, such as 2 or 4, do nothing.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Dim intRTN As Integer
        Dim objRpt As mFrmRptPrint

        Select Case e
            Case 1
                ' Closing the form runs mFrmH1280QFB_FormClosed, which saves the staff code and
                ' the CSV paths.
                Me.Close()
            Case 3
                Call sub画面初期化()
            Case 5  'ｴﾗｰ表示
                objRpt = New mFrmRptPrint
                ' Only the global gintPrintType tells mFrmRptPrint which output is wanted: 1 for
                ' F5, 2 for F6 and 3 for F7. It is assigned before ShowDialog each time.
                gintPrintType = 1 '一覧表
                objRpt.ShowDialog()
                objRpt.Dispose()
                objRpt = Nothing
            Case 6 'ｴﾗｰ印字
                objRpt = New mFrmRptPrint
                gintPrintType = 2 'エラーCSV一覧表
                With gobjCommDB
                    ' The panel message is replaced only when FncGET_MSG finds message 24;
                    ' otherwise the previous mcntFPstrMsg is shown again in MES_MODE.
                    If .FncGET_MSG(24, 24) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1 ' = "<F6>エラー一覧表印刷"
                    End If
                End With
                CntFP.cntsubFP_Disp(MES_MODE)

                ' Refresh repaints the panel at once, so the message just set is visible before
                ' the modal report form takes over.
                CntFP.Refresh() 'ボタンが押下されたとき、ボタンの移動が遅れるとことがあるため
                objRpt.ShowDialog()
                objRpt.Dispose()
                objRpt = Nothing
                With gobjCommDB
                    ' After the report form closes, message 25 replaces the message, again only if
                    ' it is found.
                    If .FncGET_MSG(25, 25) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1 ' = "<F6>更新異動一覧表印刷終了"
                    End If
                End With
                CntFP.cntsubFP_Disp(MES_MODE)
            Case 7 'ｴﾗｰＰＤＦ
                objRpt = New mFrmRptPrint
                With gobjCommDB
                    If .FncGET_MSG(28, 28) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1 ' = "<F7>ＰＤＦ参照ボタン押下"
                    End If
                End With
                CntFP.cntsubFP_Disp(MES_MODE)
                ' subPDFFile_Out must return 0 for the report form to open in PDF mode; any other
                ' value skips the report form.
                intRTN = subPDFFile_Out()
                If intRTN = 0 Then
                    gintPrintType = 3 'OBJ_PDF設定必要
                    objRpt.ShowDialog()
                    objRpt.Dispose()
                    objRpt = Nothing
                End If
            Case 8 'ｴﾗｰＣＳＶ
                Call subＣＳＶ書出処理() '更新結果リスト
            Case 9 '定義確認
                ' Opens the definition form read-only. Unlike the Shift+F9 case, no definition
                ' fields are copied into it first.
                Dim objForm As New FrmH1280QFB_変更 'フォームインスタンス
                objForm.gblnRead_only = True '定義確認時はこのフラグON
                objForm.ShowDialog()
                objForm.Dispose()
                objForm = Nothing
                ' Redraws the panel in mode 1 after the modal form closes.
                CntFP.cntsubFP_Disp(1)
            Case 11 '検索
                'CSV検索処理の呼び出し
                If FncCSV検索処理() = False Then
                    ' A failed or cancelled search resets the whole screen.
                    Call sub画面初期化()
                Else
                    ' Shows the chosen file and its count; for example, 1234 is shown as "1,234"
                    ' by "#,##0". gstrCSV_File_Name is the file that F10 reads next.
                    Me.txtCSV_File.Text = gstrCSV_File_Name
                    lblRead_Co.Text = Format(gintCSV_File_Co, "#,##0")

                    '画面初期化
                    Fkey(1) = True      '終了チェンジ
                    ' After a search only F1, F3 and F10 stay enabled, so the next step can only
                    ' be reading the file, stopping, or quitting.
                    Fkey(3) = True      '中止チェンジ
                    Fkey(5) = False      'ｴﾗｰ表示チェンジ
                    Fkey(6) = False      'ｴﾗｰ印字
                    Fkey(7) = False      'ｴﾗｰＰＤＦ
                    Fkey(8) = False      'ｴﾗｰＣＳＶ
                    Fkey(9) = False      '
                    Fkey(10) = True     'ＣＳＶ
                    Fkey(9) = False      '定義確認
                    Fkey(11) = False     '検索(F11)
                    Fkey(12) = False     '実行(F12)

                    Fkey(13) = False     '在庫状況照会

                    Fkey(21) = False     '定義更新
                    Fkey(17) = False     '定義作成
                    Call subFkey_Function()
                    ' Moves focus to the F10 button, the only enabled step forward.
                    CntFP.cntsubFP_Focus(10)
                End If

            Case 10 'ＣＳＶ読込

                ' Reads the file chosen by F11. Failure resets the screen, and gintOK_Co and
                ' gintNG_Co are used only on success.
                If FncCSV読込処理(gstrCSV_File_Name) = False Then
                    Call sub画面初期化()
                Else
                    OkCountLabel.Text = Format(gintOK_Co, "#0")
                    NgCountLabel.Text = Format(gintNG_Co, "#0")
                    '画面初期化
                    Fkey(1) = True      '終了チェンジ
                    Fkey(3) = True      '中止チェンジ
                    ' The error outputs F5 to F8 are enabled only when at least one row failed,
                    ' and F12 only when at least one row passed. For example, OK 10 and NG 0
                    ' enables F12 only, while OK 0 and NG 3 enables F5 to F8 and leaves F12 off.
                    If gintNG_Co = 0 Then
                        Fkey(5) = False      'ｴﾗｰ表示チェンジ
                        Fkey(6) = False      'ｴﾗｰ印字
                        Fkey(7) = False      'ｴﾗｰＰＤＦ
                        Fkey(8) = False      'ｴﾗｰＣＳＶ
                    Else
                        Fkey(5) = True      'ｴﾗｰ表示チェンジ
                        Fkey(6) = True      'ｴﾗｰ印字
                        Fkey(7) = True      'ｴﾗｰＰＤＦ
                        Fkey(8) = True      'ｴﾗｰＣＳＶ
                    End If
                    Fkey(10) = False     'ＣＳＶ
                    Fkey(9) = False      '定義確認
                    Fkey(11) = False     '検索(F11)
                    If gintOK_Co = 0 Then
                        Fkey(12) = False     '実行(F12)
                    Else
                        Fkey(12) = True     '実行(F12)
                    End If
                    Fkey(13) = False     '在庫状況照会
                    Fkey(21) = False     '定義更新
                    Fkey(17) = False     '定義作成
                    Call subFkey_Function()
                    ' Focus moves to the F12 button slot.
                    CntFP.cntsubFP_Focus(12)
                End If
            Case 12 '実行
                Call sub実行処理()

            Case 13
                ' Sets the cancel flag before opening the picker so that no staff lookup runs
                ' until a choice is made.
                mblnChk_Cancel = True
                Call subHome_Key_Down(0)

            Case 17 '設定
                ' After the settings form closes, the panel is redrawn in mode 1.
                Dim objForm As New FrmH1280QFB_設定 'フォームインスタンス
                objForm.ShowDialog()
                objForm.Dispose()
                objForm = Nothing
                CntFP.cntsubFP_Disp(1)
            Case 21 '定義変更
                Dim objForm As New FrmH1280QFB_変更 'フォームインスタンス
                ' Copies every field of mXml画面定義 one by one into the dialog's hXml画面定義. A field
                ' added to the definition must also be copied here, or the dialog will not receive
                ' the current value.
                objForm.hXml画面定義.Xml名称 = mXml画面定義.Xml名称
                objForm.hXml画面定義.Xmlタイトル = mXml画面定義.Xmlタイトル
                objForm.hXml画面定義.Xml種別 = mXml画面定義.Xml種別
                objForm.hXml画面定義.Xmlヘダー = mXml画面定義.Xmlヘダー
                objForm.hXml画面定義.Xml店舗 = mXml画面定義.Xml店舗
                objForm.hXml画面定義.Xml商品 = mXml画面定義.Xml商品
                objForm.hXml画面定義.Xmlサブ = mXml画面定義.Xmlサブ
                objForm.hXml画面定義.Xml漢字 = mXml画面定義.Xml漢字
                objForm.hXml画面定義.Xmlカナ = mXml画面定義.Xmlカナ
                objForm.hXml画面定義.Xml規格 = mXml画面定義.Xml規格
                objForm.hXml画面定義.Xml部門 = mXml画面定義.Xml部門
                objForm.hXml画面定義.Xmlメーカー = mXml画面定義.Xmlメーカー
                objForm.hXml画面定義.Xmlクラス = mXml画面定義.Xmlクラス
                objForm.hXml画面定義.Xmlレポ = mXml画面定義.Xmlレポ
                objForm.hXml画面定義.Xml品番 = mXml画面定義.Xml品番
                objForm.hXml画面定義.Xmlカラー = mXml画面定義.Xmlカラー
                objForm.hXml画面定義.Xmlサイズ = mXml画面定義.Xmlサイズ
                objForm.hXml画面定義.Xml税売上 = mXml画面定義.Xml税売上
                objForm.hXml画面定義.Xml税仕入 = mXml画面定義.Xml税仕入
                objForm.hXml画面定義.Xml委託 = mXml画面定義.Xml委託
                objForm.hXml画面定義.Xmlセット = mXml画面定義.Xmlセット
                objForm.hXml画面定義.Xml値引1 = mXml画面定義.Xml値引1
                objForm.hXml画面定義.Xml値引2 = mXml画面定義.Xml値引2
                objForm.hXml画面定義.Xmlポイント = mXml画面定義.Xmlポイント
                objForm.hXml画面定義.Xmlミックス = mXml画面定義.Xmlミックス
                objForm.hXml画面定義.Xml棚番 = mXml画面定義.Xml棚番
                objForm.hXml画面定義.Xml担当者 = mXml画面定義.Xml担当者
                objForm.hXml画面定義.Xml酒級 = mXml画面定義.Xml酒級
                objForm.hXml画面定義.Xml度数 = mXml画面定義.Xml度数
                objForm.hXml画面定義.Xml容量 = mXml画面定義.Xml容量
                objForm.hXml画面定義.Xml入り数 = mXml画面定義.Xml入り数
                objForm.hXml画面定義.Xml単位 = mXml画面定義.Xml単位
                objForm.hXml画面定義.Xml定価 = mXml画面定義.Xml定価
                objForm.hXml画面定義.Xml移動平均 = mXml画面定義.Xml移動平均
                objForm.hXml画面定義.Xml仕入先 = mXml画面定義.Xml仕入先
                objForm.hXml画面定義.Xml売価込 = mXml画面定義.Xml売価込
                objForm.hXml画面定義.Xml売価 = mXml画面定義.Xml売価
                objForm.hXml画面定義.Xml原価込 = mXml画面定義.Xml原価込
                objForm.hXml画面定義.Xml原価 = mXml画面定義.Xml原価
                objForm.hXml画面定義.Xml特売価込 = mXml画面定義.Xml特売価込
                objForm.hXml画面定義.Xml特売価 = mXml画面定義.Xml特売価
                objForm.hXml画面定義.Xml特原価込 = mXml画面定義.Xml特原価込
                objForm.hXml画面定義.Xml特原価 = mXml画面定義.Xml特原価
                objForm.hXml画面定義.Xml仕入先1 = mXml画面定義.Xml仕入先1
                objForm.hXml画面定義.Xml売価1込 = mXml画面定義.Xml売価1込
                objForm.hXml画面定義.Xml売価1 = mXml画面定義.Xml売価1
                objForm.hXml画面定義.Xml原価1込 = mXml画面定義.Xml原価1込
                objForm.hXml画面定義.Xml原価1 = mXml画面定義.Xml原価1
                objForm.hXml画面定義.Xml仕入先2 = mXml画面定義.Xml仕入先2
                objForm.hXml画面定義.Xml売価2込 = mXml画面定義.Xml売価2込
                objForm.hXml画面定義.Xml売価2 = mXml画面定義.Xml売価2
                objForm.hXml画面定義.Xml原価2込 = mXml画面定義.Xml原価2込
                objForm.hXml画面定義.Xml原価2 = mXml画面定義.Xml原価2
                objForm.hXml画面定義.Xml顧客単価1 = mXml画面定義.Xml顧客単価1
                objForm.hXml画面定義.Xml顧客単価2 = mXml画面定義.Xml顧客単価2
                objForm.hXml画面定義.Xml顧客単価3 = mXml画面定義.Xml顧客単価3
                objForm.hXml画面定義.Xml最終売上 = mXml画面定義.Xml最終売上
                objForm.hXml画面定義.Xml最初仕入 = mXml画面定義.Xml最初仕入
                objForm.hXml画面定義.Xml最終仕入 = mXml画面定義.Xml最終仕入
                objForm.hXml画面定義.Xmlカラー番 = mXml画面定義.Xmlカラー番
                objForm.hXml画面定義.Xmlサイズ番 = mXml画面定義.Xmlサイズ番
                objForm.hXml画面定義.Xml季節 = mXml画面定義.Xml季節
                objForm.hXml画面定義.Xml原価金額 = mXml画面定義.Xml原価金額
                objForm.hXml画面定義.Xmlプレス = mXml画面定義.Xmlプレス
                objForm.hXml画面定義.Xml企画1 = mXml画面定義.Xml企画1
                objForm.hXml画面定義.Xml企画2 = mXml画面定義.Xml企画2
                objForm.hXml画面定義.Xml企画3 = mXml画面定義.Xml企画3
                objForm.hXml画面定義.Xml企画4 = mXml画面定義.Xml企画4
                objForm.hXml画面定義.Xml企画5 = mXml画面定義.Xml企画5
                objForm.hXml画面定義.Xml企画6 = mXml画面定義.Xml企画6
                objForm.hXml画面定義.Xml品番1 = mXml画面定義.Xml品番1
                objForm.hXml画面定義.Xml品番2 = mXml画面定義.Xml品番2
                objForm.hXml画面定義.Xml在庫数量 = mXml画面定義.Xml在庫数量
                objForm.hXml画面定義.Xml在庫下代 = mXml画面定義.Xml在庫下代
                objForm.hXml画面定義.Xml在庫上代 = mXml画面定義.Xml在庫上代
                objForm.hXml画面定義.Xml自由1 = mXml画面定義.Xml自由1
                objForm.hXml画面定義.Xml緊急登録 = mXml画面定義.Xml緊急登録
                objForm.hXml画面定義.Xml決済日付 = mXml画面定義.Xml決済日付
                objForm.hXml画面定義.Xml顧客売価1 = mXml画面定義.Xml顧客売価1
                objForm.hXml画面定義.Xml顧客売価2 = mXml画面定義.Xml顧客売価2
                objForm.hXml画面定義.Xml顧客売価3 = mXml画面定義.Xml顧客売価3
                objForm.hXml画面定義.Xml顧客売価4 = mXml画面定義.Xml顧客売価4
                objForm.hXml画面定義.Xml顧客売価5 = mXml画面定義.Xml顧客売価5
                objForm.hXml画面定義.Xml顧客売価6 = mXml画面定義.Xml顧客売価6
                objForm.hXml画面定義.Xml顧客売価7 = mXml画面定義.Xml顧客売価7
                objForm.hXml画面定義.Xml顧客売価8 = mXml画面定義.Xml顧客売価8
                objForm.hXml画面定義.Xml顧客売価9 = mXml画面定義.Xml顧客売価9
                objForm.hXml画面定義.Xml顧客売価10 = mXml画面定義.Xml顧客売価10
                objForm.hXml画面定義.Xml顧客売価1S = mXml画面定義.Xml顧客売価1S
                objForm.hXml画面定義.Xml顧客売価2S = mXml画面定義.Xml顧客売価2S
                objForm.hXml画面定義.Xml顧客売価3S = mXml画面定義.Xml顧客売価3S
                objForm.hXml画面定義.Xml顧客売価4S = mXml画面定義.Xml顧客売価4S
                objForm.hXml画面定義.Xml顧客売価5S = mXml画面定義.Xml顧客売価5S
                objForm.hXml画面定義.Xml顧客売価6S = mXml画面定義.Xml顧客売価6S
                objForm.hXml画面定義.Xml顧客売価7S = mXml画面定義.Xml顧客売価7S
                objForm.hXml画面定義.Xml顧客売価8S = mXml画面定義.Xml顧客売価8S
                objForm.hXml画面定義.Xml顧客売価9S = mXml画面定義.Xml顧客売価9S
                objForm.hXml画面定義.Xml顧客売価10S = mXml画面定義.Xml顧客売価10S
                objForm.hXml画面定義.Xml発売日 = mXml画面定義.Xml発売日
                objForm.hXml画面定義.Xml締切日 = mXml画面定義.Xml締切日
                objForm.hXml画面定義.Xmlメモ = mXml画面定義.Xmlメモ
                objForm.hXml画面定義.Xml売上値引率 = mXml画面定義.Xml売上値引率
                objForm.hXml画面定義.Xml最小発注数 = mXml画面定義.Xml最小発注数 '最小発注単位
                objForm.hXml画面定義.Xml最大発注数 = mXml画面定義.Xml最大発注数 '最大発注単位
                objForm.hXml画面定義.Xml画像ファイル名 = mXml画面定義.Xml画像ファイル名
                objForm.hXml画面定義.Xml免税区分 = mXml画面定義.Xml免税区分 '免税区分 0:課税、 1:非課税
                objForm.hXml画面定義.Xml付与ポイント = mXml画面定義.Xml付与ポイント '付与ポイント区分  0:否、 1:可
                objForm.hXml画面定義.Xml発注区分 = mXml画面定義.Xml発注区分
                objForm.hXml画面定義.Xml発注単位 = mXml画面定義.Xml発注単位
                objForm.hXml画面定義.Xml発注停止 = mXml画面定義.Xml発注停止
                objForm.hXml画面定義.Xml発注点 = mXml画面定義.Xml発注点
                objForm.hXml画面定義.Xml適正在庫 = mXml画面定義.Xml適正在庫
                objForm.hXml画面定義.Xml帳票ヘッダーA = mXml画面定義.Xml帳票ヘッダーA
                objForm.hXml画面定義.Xmlプリンター = mXml画面定義.Xmlプリンター
                ' Opens the definition form for editing, in contrast to the read-only use under
                ' F9.
                objForm.gblnRead_only = False '定義変更時はfalse
                objForm.ShowDialog()
                ' The screen is reset only when the dialog reports through gblnSetFlag that the
                ' definition was saved.
                If objForm.gblnSetFlag = True Then
                    Call sub画面初期化()
                End If
                objForm.Dispose()
                objForm = Nothing
                CntFP.cntsubFP_Disp(1)
        End Select
        e = 0
    End Sub
#End Region

#Region "処理区分による画面設定"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : sub処理区分画面設定                        
    ' PROCEDURE 機能    : 処理区分による画面設定                 
    ' 
    ' 返り値            :                  
    '----------------------------------------------------------------------
    Private Sub sub処理区分画面設定()

    End Sub
#End Region

#Region "Home_KeyDown"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : subHome_Key_Down        
    ' PROCEDURE 機能    : HOMEキーコマンド                 
    ' 
    ' 返り値            : なし                 
    '----------------------------------------------------------------------
    Private Sub subHome_Key_Down(ByVal intTag As Integer)

        Dim hCmn As frmMASTER_GET.mfrmMASTER_GET
        Dim intCol As Integer
        ' intTag selects an entry of gudt項目Data. Its intColam is passed as mintInMaster, which
        ' tells the picker which master to list; tag 0 is the entry used for staff selection in
        ' this file.
        intCol = gudt項目Data(intTag).intColam
        hCmn = New frmMASTER_GET.mfrmMASTER_GET
        With hCmn
            ' The picker uses the shared gobjCommDB and its database connection; it gets no
            ' connection of its own.
            .mobjCmn = gobjCommDB
            .mcnnMate = gobjCommDB.mcnnMate    'Oracle接続子
            '条件１（開始終了）設定（あり＝true）
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0 'MaxＤigit設定
            '条件２（開始終了）設定（あり＝true）
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0 'MaxＤigit設定
            .mintInMaster = intCol
            ' The company code is passed so that the list is limited to the current company.
            .mintInKaisya = gintIni会社
        End With
        ' While the picker is open the cancel flag stays True, so a subTANTO_Get run during this
        ' time does no lookup.
        mblnChk_Cancel = True
        '２条件設定時サイズ設定
        If hCmn.mblnInCond1_Flag = True Then
            ' The dialog is 500 high with one condition and 525 high with two.
            hCmn.Height = 500
            If hCmn.mblnInCond2_Flag = True Then
                hCmn.Height = 525
            End If
        End If

        hCmn.ShowDialog()

        ' Acts only when the picker returns a selection (mblnOutFlag True) and the master is 14.
        ' Any other master's result is ignored.
        If hCmn.mblnOutFlag = True Then
            Select Case hCmn.mintInMaster
                Case 14 '担当者マスター
                    ' The picked code is written as "0000", so 7 becomes "0007". The cancel flag
                    ' is cleared so that subTANTO_Get(True) really checks the code and asks for a
                    ' password if the staff member has one.
                    CntHP.mcntHP_NAME(8) = Format(hCmn.mlngOutCD, "0000")
                    mblnChk_Cancel = False
                    ' subTANTO_Get can call back into this method when the check fails. The two
                    ' methods repeat each other until a code passes or the picker is closed
                    ' without a choice.
                    Call subTANTO_Get(True)
                    Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    Call subFkey_Function()
            End Select
        ElseIf intTag = 0 Then
            Call subFkey_Function()
        End If
        hCmn.Dispose()
        hCmn = Nothing
        Exit Sub
    End Sub
#End Region

#Region "subTANTO_get --> 担当者マスター取得"
    '------------------------------------------------------------------------------------------
    ' PROCEDURE NAME    : subTANTO_get                       
    ' PROCEDURE 機能    : 担当者マスター取得処理            
    ' 
    ' 返り値            : なし                 
    '------------------------------------------------------------------------------------------
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        Dim lngwork As Long
        Dim bln検索 As Boolean
        ' mblnERR_On starts True and only subTANTO_OK clears it, so it stays True after any
        ' failure or skipped check.
        mblnERR_On = True
        ' When mblnChk_Cancel is True, the lookup is skipped and only the header is redrawn.
        If mblnChk_Cancel = False Then
            ' Slot 8 must hold digits here, because CLng converts it into the code that is looked
            ' up.
            lngwork = CLng(CntHP.mcntHP_NAME(8))
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngwork
            bln検索 = gobjTanto.fncTANTO_Check
            If bln検索 = True Then
                ' blnCheck False accepts a found staff member without a password. blnCheck True
                ' asks for one only when the stored mintPassWord is not 0.
                If blnCheck = False Then
                    Call subTANTO_OK(lngwork)
                ElseIf gobjTanto.mintPassWord = 0 Then
                    Call subTANTO_OK(lngwork)
                Else
                    gobjPassWord.ShowDialog()
                    ' The number typed into gobjPassWord must equal the stored one. A mismatch
                    ' shows a message and opens the picker again.
                    If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                        Call subTANTO_OK(lngwork)
                    Else
                        MsgBox("パスワードが違います。担当者入力できません")
                        mblnERR_On = True
                        Call subHome_Key_Down(0)
                    End If
                End If
            Else
                ''TANTO変更
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                Call subHome_Key_Down(0)
            End If
        End If
        CntHP.mcntHP_Disp()
        ' The cancel flag is always cleared on exit, whichever branch ran.
        mblnChk_Cancel = False
    End Sub
    ''' <summary>
    ''' Accepts a staff member: slot 8 becomes "00000"-formatted (42 becomes "00042") and slot 9 the
    ''' name. The global staff code and level are updated, and FormClosed later saves them.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False
        Exit Sub
    End Sub
#End Region

#Region "終了処理"
    ''' <summary>
    ''' Saves the staff code as "00000", the level as "0" (level 3 becomes "3") and the last CSV
    ''' read and write paths into gobjCommDB.Xml初期設定. This happens before psb共通終了 runs and before
    ''' gobjCommDB is released.
    ''' </summary>
    Private Sub mFrmH1280QFB_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '会社の情報閉じない
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast = gstrIniCSV_READ_PATHLast

        Call gobjCommDB.psb共通終了()                         'システム１の終了処理
        ' The connection is closed only if mblnDBOpen records that it was opened.
        If mblnDBOpen = True Then
            Call gobjCommDB.mcnnMate.Close()                   'DB成功
        End If
        ' All shared global objects are set to Nothing, so any code that uses them after this form
        ' closes finds Nothing until they are created again.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjSystm = Nothing
        gobjMaker = Nothing                     'メーカーマスター
        gobjClass = Nothing
        gobjHinban = Nothing
        gobjSname = Nothing
        gobjSyohn = Nothing
        gobjTaxMF = Nothing             '消費税マスター
        gobjSyohn_H = Nothing
        gobjPassWord = Nothing
        gobjJan = Nothing
        gFrm店舗選択 = Nothing
    End Sub
#End Region

End Class
