'******************************************************************************
' H1280QFB 商品CSV取込 : 共通変数・構造体・共通関数
'******************************************************************************
Public Module ModH1280QFB_Main

#Region "定数"
    Public Const gstrPGMID As String = "H1280QFB"              'プログラムＩＤ
    ''' <summary>
    ''' Highest field index in the screen definition; gudt項目Data is declared with this bound, giving
    ''' 111 entries numbered 0 to 110, the same top index as the highest ordinary column that
    ''' FncCSV_Data_Set maps.
    ''' </summary>
    Public Const gintSyohn_Max As Integer = 110                '項目定義の最大項目
    Public Const PB_MAX As Integer = 0                         'ﾌﾟﾛｸﾞﾚｽﾊﾞｰ最大数
    Public Const PB_VAL As Integer = 1                         'ﾌﾟﾛｸﾞﾚｽﾊﾞｰ位置
    Public Const MES_MODE As Integer = 5                       'メッセージ表示
    Public Const PB_MODE As Integer = 6                        'ﾌﾟﾛｸﾞﾚｽﾊﾞｰ表示
#End Region

#Region "構造体"
    '項目定義 (画面定義XMLの各項目)
    Public Structure 項目Data
        ''' <summary>
        ''' One entry per definition column. FncCSV_Data_Set uses strName, trimmed, as the label
        ''' inside error text and an intCheck of 1 to switch on lookup and date checks; for entries
        ''' 13 and 14 an intFlag of 0 lets colour and size names from lookups replace the CSV text.
        ''' </summary>
        Dim strDummy As String
        Dim strName As String
        Dim intFlag As Integer
        Dim intColam As Integer
        Dim intCheck As Integer
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim intByte As Integer
        Dim intSyohnAuto As Integer
    End Structure

    '帳票ヘッダー項目
    Public Structure 帳票ヘッダー項目Data
        ''' <summary>
        ''' Thirty header captions per report header record; gudt帳票ヘッダー項目Data is declared with bound
        ''' 1, so it holds two such records.
        ''' </summary>
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    '商品CSV 1行分
    Public Structure SYOHN_Data
        ''' <summary>
        ''' One record per imported CSV line, filled field by field by FncCSV_Data_Set according to
        ''' each column's definition index.
        ''' </summary>
        Dim mintKAISYA As Integer
        Dim mintTENPO As Integer
        Dim mlngCD As Long
        Dim mlngSCD As Long
        Dim mstrNM As String
        Dim mstrKANA As String
        Dim mstrKIKAKU As String
        Dim mintBUMON As Integer
        Dim mintMAKER As Integer
        Dim mintCLASS As Integer
        Dim mintREPOT As Integer
        Dim mstrHINBAN As String
        ''' <summary>
        ''' Can be overwritten by the colour name looked up from column 57, cut to at most 10
        ''' Shift_JIS bytes, when entry 13's intFlag is 0.
        ''' </summary>
        Dim mstrCOLOR As String
        ''' <summary>
        ''' Likewise replaced by the size name for column 58 when entry 14's intFlag is 0.
        ''' </summary>
        Dim mstrSSIZE As String
        Dim mintURITAX As Integer
        Dim mintSIRTAX As Integer
        Dim mintITAK As Integer
        Dim mintSETKUB As Integer
        Dim mintNKUBN1 As Integer
        Dim mintNKUBN2 As Integer
        Dim mintPBAISU As Integer
        Dim mintMIX As Integer
        Dim mintTANABAN As Integer
        Dim mlngTANTO As Long
        Dim mintSYUKYU As Integer
        Dim mdecDOSUU As Decimal
        Dim mdecYOURYOU As Decimal
        Dim mdecIRISUU As Decimal
        Dim mintTANI As Integer
        Dim mdecTEIKA As Decimal
        Dim mdecIDKIN As Decimal
        Dim mintSIIRE As Integer
        Dim mdecUKINS As Decimal
        Dim mdecUKIN As Decimal
        Dim mdecDKINS As Decimal
        Dim mdecDKIN As Decimal
        Dim mdecTUKINS As Decimal
        Dim mdecTUKIN As Decimal
        Dim mdecTDKINS As Decimal
        Dim mdecTDKIN As Decimal
        Dim mintSIIRE1 As Integer
        Dim mdecUKINS1 As Decimal
        Dim mdecUKIN1 As Decimal
        Dim mdecDKINS1 As Decimal
        Dim mdecDKIN1 As Decimal
        Dim mintSIIRE2 As Integer
        Dim mdecUKINS2 As Decimal
        Dim mdecUKIN2 As Decimal
        Dim mdecDKINS2 As Decimal
        Dim mdecDKIN2 As Decimal
        Dim mdecKUKIN1 As Decimal
        Dim mdecKUKIN2 As Decimal
        Dim mdecKUKIN3 As Decimal
        Dim mintUDATE As Integer
        Dim mintSETDATE As Integer
        Dim mintHENDATE As Integer
        Dim mintDELDATE As Integer
        Dim mintKOSDATE As Integer
        Dim mintKOSTIME As Integer
        Dim mintTNMTNO As Integer
        Dim mstrPGMID As String
        Dim mintSSDATE As Integer
        Dim mintESDATE As Integer
        Dim mintCOLONO As Integer
        Dim mintSIZENO As Integer
        Dim mintKISETU As Integer
        Dim mintGENKA As Integer
        Dim mintPRES As Integer
        Dim mintKIKAKCD1 As Integer
        Dim mintKIKAKCD2 As Integer
        Dim mintKIKAKCD3 As Integer
        Dim mintKIKAKCD4 As Integer
        Dim mintKIKAKCD5 As Integer
        Dim mintKIKAKCD6 As Integer
        Dim mintHINKUBN1 As Integer
        Dim mintHINKUBN2 As Integer
        Dim mdecZKOSU As Decimal
        Dim mdecZDKEI As Decimal
        Dim mdecZUKEI As Decimal
        Dim mstrOPEN1 As String
        Dim mintKINKYU As Integer
        Dim mintKDATE As Integer
        Dim mdecHUkin1 As Decimal
        Dim mdecHUkin1S As Decimal
        Dim mdecHUkin2 As Decimal
        Dim mdecHUkin2S As Decimal
        Dim mdecHUkin3 As Decimal
        Dim mdecHUkin3S As Decimal
        Dim mdecHUkin4 As Decimal
        Dim mdecHUkin4S As Decimal
        Dim mdecHUkin5 As Decimal
        Dim mdecHUkin5S As Decimal
        Dim mdecHUkin6 As Decimal
        Dim mdecHUkin6S As Decimal
        Dim mdecHUkin7 As Decimal
        Dim mdecHUkin7S As Decimal
        Dim mdecHUkin8 As Decimal
        Dim mdecHUkin8S As Decimal
        Dim mdecHUkin9 As Decimal
        Dim mdecHUkin9S As Decimal
        Dim mdecHUkin10 As Decimal
        Dim mdecHUkin10S As Decimal
        Dim mintHTDATE As Integer
        Dim mintSMDATE As Integer
        Dim mstrMEMO As String
        Dim mintNBRITU As Integer
        Dim mintHMINSUU As Integer
        Dim mintHMAXSUU As Integer
        Dim mstrGAZOU As String
        Dim mintHATEN As Integer
        Dim mdecTZAIKO As Decimal
        Dim mintMenKubn As Integer
        Dim mintFPOINT As Integer
        Dim mintHKUBN As Integer
        ''' <summary>
        ''' Though Decimal, column 107 stores only a whole number rounded by CInt, so "2.5" becomes
        ''' 2.
        ''' </summary>
        Dim mdecHALOT As Decimal
        Dim mintHATDATE As Integer
        Dim mintHinban_Flag As Integer
        Dim mblnTaisyou As Boolean
        ''' <summary>
        ''' Set to 1 by a failed lookup or value check, or by column 190, and to 9 by a failed date
        ''' in columns 75, 96, 97 or 108; a later failure overwrites an earlier code.
        ''' </summary>
        Dim mintERR As Integer
        ''' <summary>
        ''' Collects one entry per failure, such as ",Name(12)" or ",Name(C)", plus the raw text of
        ''' column 191, so each entry appended by FncCSV_Data_Set begins with a comma.
        ''' </summary>
        Dim mstrErr As String
        Dim mintHinban_N As Integer
        Dim mintColor_N As Integer
        Dim mintHKosu As Integer
        Dim mintHCDate As Integer
        Dim mintBHDate As Integer
        Dim mblnSyohnInsert As Boolean
        Dim mblnSyohnHInsert As Boolean
    End Structure
#End Region

#Region "共通変数"
    Public gstrVER As String                                   'バージョン
    ''' <summary>
    ''' The definition file path in FrmH1280QFB_変更 is this value followed by \INI\, so it should not
    ''' end with a backslash.
    ''' </summary>
    Public gstrAPL_PATH As String                              'アプリケーションパス
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    '初期設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    ''' <summary>
    ''' Folder shown and edited by FrmH1280QFB_設定; the matching Last flag holds 1 when its checkbox
    ''' is ticked and 0 otherwise.
    ''' </summary>
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    ''' <summary>
    ''' Also edited in FrmH1280QFB_設定 and copied into gobjCommDB.Xml初期設定 when saved.
    ''' </summary>
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
    Public gintIni最終仕入Set As Integer

    'サーチマスター・システム設定
    Public gintInI商品変更履歴 As Integer
    Public gintJAN_Head As Integer
    Public gintAutoTaxInOut_In As Integer
    Public gintAutoTaxInOut_Up As Integer
    Public gintUpCommaSyori As Integer
    Public gintHinban_Syori As Integer
    Public gintHinban_Update As Integer
    Public gintBUMON_TAX As Integer
    Public gintBUMON_PBAISU As Integer
    Public gint店舗固定 As Integer

    '画面定義
    Public gstrH1280QFBTitle As String
    Public gHeaderTitle As String
    Public gstr種別 As String
    Public gint1LineFlag As Integer
    Public gint2LineFlag As Integer
    Public gintMax_colam As Integer
    Public gstrPrinterNm As String
    ''' <summary>
    ''' Indexes 0 to gintSyohn_Max; FncCSV_Data_Set reads an entry only for column indexes below
    ''' 190.
    ''' </summary>
    Public gudt項目Data(gintSyohn_Max) As 項目Data
    Public gudt帳票ヘッダー項目Data(1) As 帳票ヘッダー項目Data

    'CSVデータ
    Public gstrCSV_File_Name As String
    Public gintCSV_File_Co As Integer
    ''' <summary>
    ''' Declared without a size, so it must be dimensioned to hold every CSV line before
    ''' FncCSV_Data_Set writes gudtSYOHN(intLine).
    ''' </summary>
    Public gudtSYOHN() As SYOHN_Data
    Public gintOK_Co As Integer
    Public gintNG_Co As Integer
    ''' <summary>
    ''' FncCSV_Data_Set sets this and the two values below to 99 whenever columns 15, 16 and 21
    ''' respectively are present in a line, whether or not the value passed its check.
    ''' </summary>
    Public gintURITAX As Integer
    Public gintSIRTAX As Integer
    Public gintPBAISU As Integer

    '実行
    Public gblnInsert As Boolean
    Public gblnUpdate As Boolean
    Public gintYukouMax As Integer
    Public gintTouroku_ICo As Integer
    Public gintTouroku_UCo As Integer
    Public gintSyohnH_Co As Integer
    Public gintTaxBumon As Integer
    Public gintTaxUKubn As Integer

    '帳票 1:一覧表 2:印刷 3:PDF
    Public gintPrintType As Integer

    'ファンクションキー色
    Public gcolB新規 As Color = Color.LightSkyBlue
    Public gcolF新規 As Color = Color.Black
    Public gcolB変更 As Color = Color.LightGreen
    Public gcolF変更 As Color = Color.Black
    Public gcolB削除 As Color = Color.LightYellow
    Public gcolF削除 As Color = Color.Black
    Public gcolB印字 As Color = Color.Plum
    Public gcolF印字 As Color = Color.Black
    Public gcolBフリー As Color = Color.LightGray
    Public gcolFフリー As Color = Color.Black
#End Region

#Region "データテーブル"
    ''' <summary>
    ''' Each table starts empty, and one instance is shared by every form that reads these module
    ''' fields.
    ''' </summary>
    Public gdtbTenpo As New DataTable
    Public gdtbTenpoS As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbClass As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbSiireS As New DataTable
    Public gdtbHinban As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSname As New DataTable
    Public gdtbTax As New DataTable
    Public gdtbSyohn As New DataTable
    Public gdtbSyohnH As New DataTable
    Public gdtbSyRituC As New DataTable
    Public gdtbSyRituD As New DataTable
#End Region

#Region "共通オブジェクト"
    ''' <summary>
    ''' These instances are created once, when the module is first used, and are shared by every
    ''' form; FrmH1280QFB_設定 writes into gobjCommDB.Xml初期設定 and FncCSV_Data_Set marks columns in
    ''' gobjSyohn.mbln有効.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.cls共通DB
    Public gobjTenpo As New clsCommDB.clsTenpo
    Public gobjBumon As New clsCommDB.clsマスター
    Public gobjTanto As New clsCommDB.clsTanto
    Public gobjSiire As New clsCommDB.clsSiire
    Public gobjSystm As New clsCommDB.clsSystm
    Public gobjMaker As New clsCommDB.clsMaker
    Public gobjClass As New clsCommDB.clsClass
    Public gobjHinban As New clsCommDB.clsHinban
    Public gobjSname As New clsCommDB.clsSname
    Public gobjSyohn As New clsCommDB.clsSyohn
    Public gobjSyohnpr As New clsCommDB.clsマスター
    Public gobjLastSiire As New clsCommDB.clsマスター
    Public gobjSyohn_H As New clsCommDB.clsマスター
    Public gobjTaxMF As New clsCommDB.clsマスター
    Public gobjSyohn配列 As New clsCommDB.cls商品配列
    Public gobjSyRitu As New clsCommDB.cls商品掛率配列
    Public gobjPassWord As New clsCommDB.frmパスワード
    Public gFrm店舗選択 As New clsCommDB.frm店舗選択
    Public gobj共通TAX As New cls共通処理.cls消費税
    ''' <summary>
    ''' Declared as Object with no initial value, so it is Nothing until some code assigns it.
    ''' </summary>
    Public gobjJan As Object
#End Region

#Region "共通関数"
    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : gFncバイトカット
    ' PROCEDURE 機能    : 文字列を Shift_JIS で intByte バイト以内に切る (文字の途中では切らない)
    '----------------------------------------------------------------------
    Public Function gFncバイトカット(ByVal strData As String, ByVal intByte As Integer) As String
        Dim objSJIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        ' Starts from the whole string and drops one character at a time until the Shift_JIS byte
        ' count fits; because whole characters are removed, a two-byte character is never split.
        ' For "ABあい" (6 bytes) and intByte 5, length 4 gives 6 bytes and length 3 gives 4, so
        ' "ABあ" is returned.
        Dim intLen As Integer = strData.Length
        ' The intLen > 0 test stops at an empty result, which is what comes back when intByte is
        ' zero or negative or strData is empty.
        Do While intLen > 0 AndAlso objSJIS.GetByteCount(strData.Substring(0, intLen)) > intByte
            intLen = intLen - 1
        Loop
        Return strData.Substring(0, intLen)
    End Function

    '----------------------------------------------------------------------
    ' PROCEDURE NAME    : gFncSIIRE_Disp
    ' PROCEDURE 機能    : 仕入先名称 (読込済みの仕入先テーブルより、無い場合は空白)
    '----------------------------------------------------------------------
    Public Function gFncSIIRE_Disp(ByVal intCD As Integer) As String
        ' Rows.Find matches intCD against the table's primary key, so gdtbSiireS must be loaded
        ' with one; a code that is not present gives an empty name rather than an error.
        Dim drwSiire As DataRow = gdtbSiireS.Rows.Find(intCD)
        If drwSiire Is Nothing Then Return ""
        ' A DBNull in the NM column also becomes an empty string through ToString.
        Return drwSiire("NM").ToString
    End Function
#End Region

End Module
