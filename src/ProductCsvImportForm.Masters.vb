' Builds the field-definition table and the keyed master tables this form uses, then checks
' entered codes against those tables. The subXml… routines each build a fixed comma-separated
' definition per entry number, split it, and pass the pieces to sub各項目定義変換処理, which fills
' gudt項目Data, sets gobjSyohn.mbln有効 and keeps gintMax_colam up to date. SubDataTable_set creates
' keyed DataTables under company gintIni会社 and fills most of them from SQL or from the gobj…
' master objects. The Fnc…_Check lookups use Rows.Find, so they depend on those tables already
' being built and loaded. The SQL helpers share mcmdMate, mcnnMate and mdrdMate. The txtSiire
' controls pass a chosen code and name between a lookup dialog, a sorted combo box and the text
' box.
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills entries 75 through 97: each pass picks one fixed definition string by number, splits
    ''' it and passes the pieces with the same number to sub各項目定義変換処理. Every string here has 0000 in
    ''' its third piece, so each of these entries ends with mbln有効 False and never raises
    ''' gintMax_colam.
    ''' </summary>
    Private Sub subXml75_To_97_SET()
        Dim intI As Integer
        Dim strTemp As String = ""
        Dim strSplit() As String

        For intI = 75 To 97
            Select Case intI
                Case 75
                    '①
                    strTemp = "Dummy,               決済日付,0000,000,00000,001,0000,0008,,"
                Case 76
                    '②
                    strTemp = "Dummy,       顧客売価1(抜き),0000,000,00000,001,0000,0008,,"
                Case 77
                    '③
                    strTemp = "Dummy,      顧客売価1(込み),0000,000,00000,001,0000,0008,,"
                Case 78
                    '④
                    strTemp = "Dummy,       顧客売価2(抜き),0000,000,00000,001,0000,0008,,"
                Case 79
                    '⑤
                    strTemp = "Dummy,      顧客売価2(込み),0000,000,00000,001,0000,0008,,"
                Case 80
                    '⑥
                    strTemp = "Dummy,       顧客売価3(抜き),0000,000,00000,001,0000,0008,,"
                Case 81
                    '⑦
                    strTemp = "Dummy,      顧客売価3(込み),0000,000,00000,001,0000,0008,,"
                Case 82
                    '⑧
                    strTemp = "Dummy,       顧客売価4(抜き),0000,000,00000,001,0000,0008,,"
                Case 83
                    '⑨
                    strTemp = "Dummy,      顧客売価4(込み),0000,000,00000,001,0000,0008,,"
                Case 84
                    '⑩
                    strTemp = "Dummy,       顧客売価5(抜き),0000,000,00000,001,0000,0008,,"
                Case 85
                    '⑪
                    strTemp = "Dummy,      顧客売価5(込み),0000,000,00000,001,0000,0008,,"
                Case 86
                    '⑫
                    strTemp = "Dummy,       顧客売価6(抜き),0000,000,00000,001,0000,0008,,"
                Case 87
                    '⑬
                    strTemp = "Dummy,      顧客売価6(込み),0000,000,00000,001,0000,0008,,"
                Case 88
                    '⑭
                    strTemp = "Dummy,       顧客売価7(抜き),0000,000,00000,001,0000,0008,,"
                Case 89
                    '⑮
                    strTemp = "Dummy,      顧客売価7(込み),0000,000,00000,001,0000,0008,,"
                Case 90
                    '⑯
                    strTemp = "Dummy,       顧客売価8(抜き),0000,000,00000,001,0000,0008,,"
                Case 91
                    '⑰
                    strTemp = "Dummy,      顧客売価8(込み),0000,000,00000,001,0000,0008,,"
                Case 92
                    '⑱
                    strTemp = "Dummy,       顧客売価9(抜き),0000,000,00000,001,0000,0008,,"
                Case 93
                    '⑲
                    strTemp = "Dummy,      顧客売価9(込み),0000,000,00000,001,0000,0008,,"
                Case 94
                    '⑳
                    strTemp = "Dummy,     顧客売価10(抜き),0000,000,00000,001,0000,0008,,"
                Case 95
                    strTemp = "Dummy,    顧客売価10(込み),0000,000,00000,001,0000,0008,,"
                Case 96
                    strTemp = "Dummy,                   発売日,0000,000,00000,001,0000,0008,,"
                Case 97
                    ' The padding before this name mixes half-width and full-width spaces, and
                    ' both kinds stay in .strName because nothing trims them.
                    strTemp = "Dummy,               　　締切日,0000,000,00000,001,0000,0008,,"
            End Select

            ' The trailing ",," makes ten pieces, indices 0 to 9, and the converter reads only 0
            ' to 7. Split does not trim, so the name piece keeps its leading spaces.
            strSplit = Split(strTemp, ",")
            Call sub各項目定義変換処理(strSplit, intI)
        Next

    End Sub

    ''' <summary>
    ''' Sets entry 98 on its own; unlike 75 to 97 its sixth piece is 000 and its last used piece
    ''' 0050, which land in .intNumeric and .intByte.
    ''' </summary>
    Private Sub subXml98_SET()
        Dim strSplit() As String
        Dim strTemp As String = ""
        strTemp = "Dummy,                       メモ,0000,000,00000,000,0000,0050,,"
        strSplit = Split(strTemp, ",")
        Call sub各項目定義変換処理(strSplit, 98)
    End Sub

    ''' <summary>
    ''' Entries 99 to 101 follow the layout of 75 to 97 except the last used piece, 0003 or 0006,
    ''' stored in .intByte; all three still carry flag 0000.
    ''' </summary>
    Private Sub subXml99_To_101_SET()
        Dim intI As Integer
        Dim strTemp As String = ""
        Dim strSplit() As String

        For intI = 99 To 101
            Select Case intI
                Case 99
                    strTemp = "Dummy,          売上値引率,0000,000,00000,001,0000,0003,,"

                Case 100
                    strTemp = "Dummy,          最小発注数,0000,000,00000,001,0000,0006,,"

                Case 101
                    strTemp = "Dummy,          最大発注数,0000,000,00000,001,0000,0006,,"
            End Select

            strSplit = Split(strTemp, ",")
            Call sub各項目定義変換処理(strSplit, intI)
        Next

    End Sub

    ''' <summary>
    ''' The loop runs once, for 102 only; like 98 its sixth piece is 000, and its last used piece is
    ''' 0030.
    ''' </summary>
    Private Sub subXml102_To_102_SET()
        Dim intI As Integer
        Dim strTemp As String = ""
        Dim strSplit() As String

        For intI = 102 To 102
            Select Case intI
                Case 102
                    strTemp = "Dummy,          画像ファイル名,0000,000,00000,000,0000,0030,,"

            End Select

            strSplit = Split(strTemp, ",")
            Call sub各項目定義変換処理(strSplit, intI)
        Next

    End Sub

#Region "項目定義使用関連"

    ''' <summary>
    ''' Copies one split definition into gudt項目Data(intI) and records whether that entry is enabled.
    ''' Pieces 2 to 7 are strings assigned to numeric fields, so they go through implicit
    ''' conversion: "0008" becomes 8, while a non-numeric piece raises an exception. The array needs
    ''' at least eight elements.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .strDummy = strData(0)
            .strName = strData(1)
            .intFlag = strData(2)
            ' The flag normally goes to gobjSyohn.mbln有効 at the same index, but entry 103 writes
            ' slot 108, entry 104 writes slot 121, and entries 106 to 110 write nothing, so slot
            ' 108 is set only through entry 103.
            Select Case intI
                Case Is = 103
                    ' CBool turns any nonzero flag into True and 0 into False.
                    gobjSyohn.mbln有効(108) = CBool(.intFlag)

                Case Is = 104
                    gobjSyohn.mbln有効(121) = CBool(.intFlag)

                Case Is = 106
                    '処理なし

                Case Is = 107
                    '処理なし

                Case Is = 108
                    '処理なし

                Case Is = 109
                    '処理なし

                Case Is = 110
                    '処理なし

                Case Else
                    gobjSyohn.mbln有効(intI) = CBool(.intFlag)
            End Select
            .intColam = strData(3)
            .intCheck = strData(4)
            .intNumeric = strData(5)
            .intZero = strData(6)
            .intByte = strData(7)

            ' Only enabled entries can raise the maximum: with flag 1 and column 12 against a
            ' current gintMax_colam of 9 it becomes 12, while a disabled entry with column 40
            ' leaves it unchanged.
            If (.intFlag > 0) AndAlso (.intColam > gintMax_colam) Then
                gintMax_colam = .intColam
            End If

        End With

    End Sub

    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

    End Sub

    ''' <summary>
    ''' Copies pieces 1 to 30 into the thirty header names of gudt帳票ヘッダー項目Data(intI). Piece 0 is
    ''' ignored. An array shorter than 31 elements raises IndexOutOfRangeException partway through,
    ''' and the names assigned before that point stay written.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub

#End Region

#Region "データテーブル設定関連"
    ''' <summary>
    ''' Builds every master table in one pass. Each routine adds columns to a global DataTable, so a
    ''' second run on the same tables fails with a duplicate column name. The checks in the 存在チェック
    ''' region rely on this having run.
    ''' </summary>
    Private Sub SubDataTable_set()
        Call SubDataTable_Tenpo()            '■店舗
        Call SubDataTable_bumon()            '■部門
        Call SubDataTable_maker()            '■メーカー
        Call SubDataTable_Class()            '■クラス
        Call SubDataTable_Siire()            '■仕入先
        Call SubDataTable_Hinban()           '■品番
        Call SubDataTable_Tanto()            '■担当者コード
        Call SubDataTable_Sname()            '■商品名略称
        Call SubDataTable_Tax()
        Call SubDataTable_Syohn()
        Call SubDataTable_SyohnH()
        Call SubDataTable_SyRitu()
    End Sub

#End Region

#Region "データテーブル作成"
    '【販売定価計算用販売率】
    Private Sub SubDataTable_SyRitu()
        ' Only defines the two tables and loads no rows. gdtbSyRituC is keyed on MAIN plus SUB, so
        ' Rows.Find can take both values. gdtbSyRituD has no primary key and can hold repeated
        ' MAIN/SUB pairs.
        Dim BUF(1) As DataColumn

        '■販売率 SYohn_Risut(i)
        '〔販売率マスター〕
        'Mainキー：部課コード (0～)
        'Subキー：価格タイプ(1～9)
        BUF(0) = gdtbSyRituC.Columns.Add("MAIN", GetType(Long))
        BUF(1) = gdtbSyRituC.Columns.Add("SUB", GetType(Long))
        gdtbSyRituC.PrimaryKey = BUF

        '〔販売率転送配列変数〕
        'Mainキー：部課コード (0～)
        'Subキー：価格タイプ(1～9)
        gdtbSyRituD.Columns.Add("MAIN", GetType(Long)).DefaultValue = 0
        gdtbSyRituD.Columns.Add("SUB", GetType(Long)).DefaultValue = 0
        gdtbSyRituD.Columns.Add("UKIN", GetType(Decimal)).DefaultValue = 0
        '＊販売率マスタの単位が、小数点以下２位の為
        gdtbSyRituD.Columns.Add("UKINS", GetType(Decimal)).DefaultValue = 0
        '＊売率小数点以下２位の金額を保持する
        gdtbSyRituD.Columns.Add("INSERT", GetType(Boolean)).DefaultValue = False

        ' INSERT and TOUROKU default to False, so a row added without setting them reads as not
        ' flagged.
        gdtbSyRituD.Columns.Add("TOUROKU", GetType(Boolean)).DefaultValue = False

    End Sub

    Private Sub SubDataTable_SyohnH()
        ' Schema only: keyed on TENPO and CD, with no other columns and no load.
        Dim BUF(1) As DataColumn

        '■商品マスターヘッダー
        '    Mainキー：店コード (1～)
        '    Subキー：品名コード(0～)
        BUF(0) = gdtbSyohnH.Columns.Add("TENPO", GetType(Integer))
        BUF(1) = gdtbSyohnH.Columns.Add("CD", GetType(Long))
        gdtbSyohnH.PrimaryKey = BUF

    End Sub

    Private Sub SubDataTable_Syohn()
        ' Every non-key column defaults to 0, so a row created with only TENPO and CD already
        ' holds numbers rather than DBNull.
        Dim BUF(1) As DataColumn

        '■商品マスター
        'Mainキー：店コード
        'Subキー：品名コード
        BUF(0) = gdtbSyohn.Columns.Add("TENPO", GetType(Integer))
        BUF(1) = gdtbSyohn.Columns.Add("CD", GetType(Long))
        gdtbSyohn.PrimaryKey = BUF

        'Mise_C 	部課	S9(04)
        gdtbSyohn.Columns.Add("BUMON", GetType(Integer))
        gdtbSyohn.Columns("BUMON").DefaultValue = 0

        '仕入先先コード SIIRE_C 	入力値
        gdtbSyohn.Columns.Add("SIIRE", GetType(Integer))
        gdtbSyohn.Columns("SIIRE").DefaultValue = 0

        gdtbSyohn.Columns.Add("URITAX", GetType(Integer))
        gdtbSyohn.Columns("URITAX").DefaultValue = 0

        gdtbSyohn.Columns.Add("DKIN", GetType(Decimal))
        gdtbSyohn.Columns("DKIN").DefaultValue = 0

        gdtbSyohn.Columns.Add("DKINS", GetType(Decimal))
        gdtbSyohn.Columns("DKINS").DefaultValue = 0

        gdtbSyohn.Columns.Add("UKIN", GetType(Decimal))
        gdtbSyohn.Columns("UKIN").DefaultValue = 0

        gdtbSyohn.Columns.Add("UKINS", GetType(Decimal))
        gdtbSyohn.Columns("UKINS").DefaultValue = 0

    End Sub

    Private Sub SubDataTable_Tax()
        ' The key is set before loading, so DataTable.Load merges rows by CD. NVL in the query
        ' turns database nulls into 0, which keeps CD usable as a key and every rate column
        ' numeric.
        Dim BUF(0) As DataColumn

        '■TAXMF
        BUF(0) = gdtbTax.Columns.Add("CD", GetType(Integer))

        gdtbTax.PrimaryKey = BUF

        gdtbTax.Columns.Add("RITU1", GetType(Integer))
        gdtbTax.Columns.Add("ZDATE", GetType(Integer))
        gdtbTax.Columns.Add("RITU2", GetType(Integer))


        Dim strSql As String = ""

        strSql = " SELECT "
        strSql = strSql & "  NVL(CD    ,0)  AS CD "
        strSql = strSql & " ,NVL(RITU1 ,0)  AS RITU1 "
        strSql = strSql & " ,NVL(ZDATE ,0)  AS ZDATE "
        strSql = strSql & " ,NVL(RITU2 ,0)  AS RITU2 "
        strSql = strSql & " FROM TAXMF "

        ' Restricts the load to the company in gintIni会社, concatenated into the SQL text.
        strSql = strSql & " WHERE KAISYA = " & gintIni会社

        ' A failed read is logged inside FncSQL_Read_Exec_Table; no exception reaches this
        ' routine.
        FncSQL_Read_Exec_Table(strSql, gdtbTax)


    End Sub

    Private Sub SubDataTable_Tenpo()
        ' The primary key is set before gobjTenpo fills the table, because FncTenpo_Check relies
        ' on Rows.Find. The company is assigned to the object before the fill call.
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbTenpo.Columns.Add("CD", GetType(Integer))
        gdtbTenpo.PrimaryKey = BUF

        With gobjTenpo
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbTenpo)
        End With

    End Sub

    Private Sub SubDataTable_bumon()
        ' Filled by its own NVL query, like gdtbTax, rather than through a gobj… object, and keyed
        ' on CD for FncBumon_Check.
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbBumon.Columns.Add("CD", GetType(Integer))
        gdtbBumon.PrimaryKey = BUF
        gdtbBumon.Columns.Add("URITAX", GetType(Integer))
        gdtbBumon.Columns.Add("SIRTAX", GetType(Integer))
        gdtbBumon.Columns.Add("PBAISU", GetType(Integer))
        gdtbBumon.Columns.Add("TAXNO", GetType(Integer))
        Dim strSql As String = ""

        strSql = " SELECT "
        strSql = strSql & "  NVL(CD    ,0)  AS CD "
        strSql = strSql & " ,NVL(URITAX,0)  AS URITAX "
        strSql = strSql & " ,NVL(SIRTAX,0)  AS SIRTAX "
        strSql = strSql & " ,NVL(PBAISU,0)  AS PBAISU "
        strSql = strSql & " ,NVL(TAXNO ,0)  AS TAXNO "
        strSql = strSql & " FROM BUMON "

        strSql = strSql & " WHERE KAISYA = " & gintIni会社

        FncSQL_Read_Exec_Table(strSql, gdtbBumon)


    End Sub

    Private Sub SubDataTable_maker()
        ' Same pattern as the gdtbTenpo setup: key first, then company, then the fill through
        ' gobjMaker.
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbMaker.Columns.Add("CD", GetType(Integer))
        gdtbMaker.PrimaryKey = BUF

        With gobjMaker
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbMaker)
        End With

    End Sub

    Private Sub SubDataTable_Class()
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbClass.Columns.Add("CD", GetType(Integer))
        gdtbClass.PrimaryKey = BUF

        With gobjClass
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbClass)
        End With
    End Sub

    Private Sub SubDataTable_Siire()
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbSiire.Columns.Add("CD", GetType(Integer))
        gdtbSiire.PrimaryKey = BUF

        With gobjSiire
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSiire)
        End With
    End Sub

    Private Sub SubDataTable_Hinban()
        ' Keyed on MAKER plus HINBAN, and HINBAN is a string, so FncHinban_Check passes the
        ' trimmed part number in the second key slot.
        Dim BUF(1) As DataColumn


        BUF(0) = gdtbHinban.Columns.Add("MAKER", GetType(Integer))
        BUF(1) = gdtbHinban.Columns.Add("HINBAN", GetType(String))
        gdtbHinban.PrimaryKey = BUF

        With gobjHinban
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbHinban)
        End With

    End Sub
    Private Sub SubDataTable_Tanto()

        ' The key is Long, matching the Long code FncTanto_Check passes.
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbTanto.Columns.Add("CD", GetType(Long))
        gdtbTanto.PrimaryKey = BUF

        With gobjTanto
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbTanto)
        End With

    End Sub

    Private Sub SubDataTable_Sname()

        ' Two-part key, so FncSName_Check and GetSNameNm must always supply both Main and Sub.
        Dim BUF(1) As DataColumn

        BUF(0) = gdtbSname.Columns.Add("Main", GetType(Integer))
        BUF(1) = gdtbSname.Columns.Add("Sub", GetType(Integer))
        gdtbSname.PrimaryKey = BUF

        With gobjSname
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSname)
        End With


    End Sub

#End Region

#Region "存在チェック"

    ''' <summary>
    ''' Returns True when the code is 0, treating it as not entered; otherwise it returns True only
    ''' if gdtbTenpo holds a row with that CD. For example, 0 gives True without a lookup, and 15
    ''' gives False when no row 15 was loaded.
    ''' </summary>
    Private Function FncTenpo_Check(ByVal intCD As Integer) As Boolean
        '店舗コードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(0) As Object
        FncTenpo_Check = True
        If intCD <> 0 Then
            keys(0) = intCD
            row = gdtbTenpo.Rows.Find(keys)

            If row Is Nothing Then
                FncTenpo_Check = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Same rule as FncTenpo_Check, applied to gdtbBumon; the other single-code checks below work
    ''' the same way on their own tables.
    ''' </summary>
    Private Function FncBumon_Check(ByVal intCD As Integer) As Boolean
        '部門コードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(0) As Object

        FncBumon_Check = True
        If intCD <> 0 Then

            keys(0) = intCD
            row = gdtbBumon.Rows.Find(keys)

            If row Is Nothing Then
                FncBumon_Check = False
            End If
        End If

    End Function

    Private Function FncMaker_Check(ByVal intCD As Integer) As Boolean
        'メーカーコードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(0) As Object

        FncMaker_Check = True
        If intCD <> 0 Then
            keys(0) = intCD
            row = gdtbMaker.Rows.Find(keys)

            If row Is Nothing Then
                FncMaker_Check = False
            End If
        End If
    End Function

    Private Function FncClass_Check(ByVal intCD As Integer) As Boolean
        'クラスコードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(0) As Object

        FncClass_Check = True
        If intCD <> 0 Then

            keys(0) = intCD
            row = gdtbClass.Rows.Find(keys)

            If row Is Nothing Then
                FncClass_Check = False
            End If
        End If

    End Function

    Private Function FncSiire_Check(ByVal intCD As Integer) As Boolean
        '仕入先コードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(0) As Object

        FncSiire_Check = True
        If intCD <> 0 Then

            keys(0) = intCD
            row = gdtbSiire.Rows.Find(keys)

            If row Is Nothing Then
                FncSiire_Check = False
            End If
        End If


    End Function

    ''' <summary>
    ''' A blank or space-only part number counts as not entered and returns True. Otherwise the
    ''' maker and the trimmed number must match a row together, and maker 0 is still looked up,
    ''' unlike in the single-code checks.
    ''' </summary>
    Private Function FncHinban_Check(ByVal intMaker As Integer, _
                                     ByVal strHinban As String) As Boolean

        '品番コードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(1) As Object

        FncHinban_Check = True


        '2017/12/13 Add Start
        If Trim(strHinban) = "" Then
        Else
            '2017/12/13 Add End

            keys(0) = intMaker
            keys(1) = Trim(strHinban)
            row = gdtbHinban.Rows.Find(keys)

            If row Is Nothing Then
                FncHinban_Check = False
            End If

        End If
    End Function

    ''' <summary>
    ''' Takes a Long so that the key value matches the Long CD column of gdtbTanto.
    ''' </summary>
    Private Function FncTanto_Check(ByVal lngCD As Long) As Boolean
        '担当者コードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(0) As Object

        FncTanto_Check = True
        If lngCD <> 0 Then

            keys(0) = lngCD
            row = gdtbTanto.Rows.Find(keys)

            If row Is Nothing Then
                FncTanto_Check = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Only intSub decides whether the lookup is skipped. Main 3 with Sub 0 returns True, while
    ''' Main 0 with Sub 5 is looked up as the pair (0, 5).
    ''' </summary>
    Private Function FncSName_Check(ByVal intMain As Integer, _
                                    ByVal intSub As Integer) As Boolean
        '商品略称コードＣＨＥＣＫ
        '存在しない場合、ＦＡＬＳＥ
        Dim row As DataRow
        Dim keys(1) As Object

        FncSName_Check = True

        If intSub <> 0 Then

            keys(0) = intMain
            keys(1) = intSub
            row = gdtbSname.Rows.Find(keys)

            If row Is Nothing Then
                FncSName_Check = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Follows the same skip rule as FncSName_Check but returns the NM value of the matched row. It
    ''' returns an empty string when Sub is 0 or no row matches.
    ''' </summary>
    Private Function GetSNameNm(ByVal intMain As Integer, _
                                    ByVal intSub As Integer) As String
        '商品略称コードＮＭ
        '存在しない場合、SPACE
        Dim row As DataRow
        Dim keys(1) As Object

        If intSub = 0 Then Return String.Empty
        keys(0) = intMain
        keys(1) = intSub
        row = gdtbSname.Rows.Find(keys)

        If row Is Nothing Then Return String.Empty
        Return row.Item("NM").ToString

    End Function

    ''' <summary>
    ''' 0 counts as no date and passes. Other values are formatted as 0000/00/00 and tested with
    ''' IsDate, so the integer must read as year, month and day in eight digits. For example,
    ''' 12345678 becomes 1234/56/78 and fails, and a seven-digit value gets a leading zero.
    ''' </summary>
    Private Function FncDate_Check(ByVal intdate As Integer) As Boolean
        FncDate_Check = True
        If intdate <> 0 Then
            If IsDate(Format(intdate, "0000/00/00")) = True Then
            Else
                FncDate_Check = False
            End If
        End If
    End Function

#End Region

#Region "ORACLR制御"
    ''' <summary>
    ''' Runs a query and leaves the open reader in mdrdMate for the caller to read; nothing here
    ''' closes it. Returns True only when the result has at least one row. On any exception the SQL
    ''' is logged through gobjCommDB and the result is False.
    ''' </summary>
    Private Function fncSQL_Read_EXEC(ByVal strSQL As String) As Boolean
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            mdrdMate = mcmdMate.ExecuteReader

            If mdrdMate.HasRows Then
                fncSQL_Read_EXEC = True
            Else
                fncSQL_Read_EXEC = False
            End If

        Catch ex As Exception
            Call gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            fncSQL_Read_EXEC = False  'Return No
        End Try

    End Function

    ''' <summary>
    ''' Replaces the rows of dtbTable with the query result. Clear runs only after ExecuteReader
    ''' succeeds, so a failing query leaves the earlier rows in place. Load with OverwriteChanges
    ''' matches rows by primary key, so a repeated key in the result overwrites the earlier row
    ''' instead of raising.
    ''' </summary>
    Private Function FncSQL_Read_Exec_Table(ByVal strSQL As String, _
                                            ByRef dtbTable As DataTable) As Boolean

        FncSQL_Read_Exec_Table = True
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            mdrdMate = mcmdMate.ExecuteReader

            dtbTable.Clear()
            dtbTable.Load(mdrdMate, LoadOption.OverwriteChanges)
            FncSQL_Read_Exec_Table = True

        Catch ex As Exception
            Call gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            FncSQL_Read_Exec_Table = False  'Return No
        End Try
        ' Runs after both success and failure; if ExecuteReader threw, mdrdMate still holds
        ' whatever reader it held before, and that reader is the one closed.
        If mdrdMate IsNot Nothing Then mdrdMate.Close()

    End Function

    ''' <summary>
    ''' Runs a non-query inside mtrnOracle and returns the affected row count, or -1 after logging a
    ''' failure, so a caller can tell an error from zero rows. Commit and rollback are left to the
    ''' caller.
    ''' </summary>
    Private Function FncSQL_write_Exec(ByVal strSQL As String) As Integer

        Dim intRec As Integer = 0

        Try
            With mcmdMate
                .CommandType = Data.CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            mcmdMate.Transaction = mtrnOracle
            intRec = mcmdMate.ExecuteNonQuery()

        Catch ex As Exception
            Call gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            intRec = -1
            'Return No
        End Try

        Return intRec

    End Function

#End Region

    ''' <summary>
    ''' Has no Handles clause, so it runs only for text boxes attached with AddHandler. Selecting
    ''' all of the text on click lets a typed value replace it. A sender that is not a TextBox makes
    ''' the CType fail.
    ''' </summary>
    Private Sub subTextBox_MouseClick(sender As Object, e As MouseEventArgs)
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub chkNEW_CheckedChanged(sender As Object, e As EventArgs) Handles chkNEW.CheckedChanged

        ' Keeps both count labels visible exactly while chkNEW is checked.
        If chkNEW.Checked = False Then
            lblTouroku_i.Visible = False
            lblTouroku_ICo.Visible = False
        Else
            lblTouroku_i.Visible = True
            lblTouroku_ICo.Visible = True
        End If

    End Sub

    Private Sub chkUPDATE_CheckedChanged(sender As Object, e As EventArgs) Handles chkUPDATE.CheckedChanged

        ' Same visibility rule for the update labels, tied to chkUPDATE.
        If chkUPDATE.Checked = False Then
            lblTouroku_u.Visible = False
            lblTouroku_UCo.Visible = False
        Else
            lblTouroku_u.Visible = True
            lblTouroku_UCo.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Opens the master lookup dialog for master number intTag minus 1000 and copies the choice
    ''' back. Both extra conditions are switched off, so the list is unfiltered. The call from
    ''' txtSiire passes 1008, which gives master 8.
    ''' </summary>
    Private Sub Sub仕入先_検索(ByVal intTag As Integer)

        Dim fobjMASTER_GET As frmMASTER_GET.mfrmMASTER_GET
        Dim intMaster As Integer = intTag - 1000

        '２:取得マスター区分
        '        0:SYOHN_SET 1:BUMON    2:TANTO      3:SIIRE
        '        4:AREAMF    5:GYOSYUMF 6:HIMOKUMF   7:SNAME
        '        8:MAKER     9:BRAND   10:TENPO     11:TOKISAKI
        '        12:DENPYO

        fobjMASTER_GET = New frmMASTER_GET.mfrmMASTER_GET

        With fobjMASTER_GET
            .mobjCmn = gobjCommDB
            .mcnnMate = gobjCommDB.mcnnMate
            '１:抽出条件1～4
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0

            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            '２:取得マスター区分
            '        0:SYOHN_Muriage    1:BUMON    2:TANTO      3:SIIRE
            '        4:AREAMF    5:GYOSYUMF 6:HIMOKUMF   7:SNAME
            '        8:MAKER     9:BRAND   10:TENPO     11:TOKISAKI
            '        12:DENPYO

            .mintInMaster = intMaster

            .mintInKaisya = gintIni会社

            mblnChk_Cancel = True

            Call .ShowDialog()

            '        boolean(OutFlag)：存在フラグ　（1=存在する　0=存在しない)
            '        long(OutCD)：コードの編集文字
            '        String(OutNM): 名称
            '        int(OutKubun);//選択した商品コード区分
            '        String(OutSyohCode);//選択した商品コード

            If .mblnOutFlag = True Then
                ' Only tag 1008 has a target; a selection made under any other tag is dropped.
                ' Format "0" shows the code without padding, so a chosen 42 appears as 42.
                Select Case intTag
                    Case 1008
                        txtSiire.Text = Format(.mlngOutCD, "0")
                        lblSiireNM.Text = fobjMASTER_GET.mstrOutNM
                End Select

            ElseIf intTag = 0 Then
                ' Reached only when the dialog returns no selection and the tag is 0.
                subFkey_Function()

            End If
            ' The dialog is disposed on every path, after its output fields have been read.
            .Dispose()
            fobjMASTER_GET = Nothing
        End With

    End Sub

    Private Sub txtSiire_LostFocus(sender As Object, e As EventArgs) Handles txtSiire.LostFocus
        ' Val reads the leading number of the text and gives 0 when the text has no digits, so a
        ' blank box asks gFncSIIRE_Disp for code 0.
        lblSiireNM.Text = gFncSIIRE_Disp(CInt(Val(txtSiire.Text)))
    End Sub

    Private Sub txtSiire_DoubleClick(sender As Object, e As EventArgs) Handles txtSiire.DoubleClick
        Call Sub仕入先_検索(1008)
    End Sub

    ''' <summary>
    ''' Builds gdtbSiireS, fills it through gobjSiire, sorts it by CD and binds it to CboSIIRE with
    ''' NM as the display text. Adding the columns again on a second call would fail.
    ''' </summary>
    Private Sub subGetSiireNM()
        Dim strSQL As String = ""
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbSiireS.Columns.Add("CD", GetType(Integer))
        gdtbSiireS.PrimaryKey = BUF
        gdtbSiireS.Columns.Add("NM", GetType(String))

        With gobjSiire
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSiireS)
        End With

        'KEYコードの表示順に変更
        Call SubCboBox_Sort_CD(gdtbSiireS)

        ' At this point gdtbSiireS refers to the sorted copy returned through SubCboBox_Sort_CD,
        ' so the combo items and the table rows share one order.
        CboSIIRE.DataSource = gdtbSiireS
        Me.CboSIIRE.DisplayMember = "NM"

    End Sub

    ''' <summary>
    ''' Copies the rows in CD order into a clone, empties the original, and then points the caller's
    ''' ByRef variable at the clone. For example, with loaded codes 30, 10 and 20, the caller ends
    ''' up with a table ordered 10, 20, 30.
    ''' </summary>
    Private Sub SubCboBox_Sort_CD(ByRef dtbtable As DataTable)
        Dim strsort As String = " CD "
        Dim targetDv1 As DataView = dtbtable.DefaultView
        Dim targetDt1 As DataTable = dtbtable.Clone

        targetDv1.Sort = strsort

        Dim objRowView As DataRowView

        For Each objRowView In targetDv1
            targetDt1.ImportRow(objRowView.Row)
        Next

        dtbtable.Clear()
        dtbtable = targetDt1

    End Sub

    Private Sub Cbosiire_DropDown(sender As Object, e As EventArgs) Handles CboSIIRE.DropDown

        ' Stays at the same position in both states: 200 pixels wide with up to ten visible items
        ' while open, and 18 wide once closed.
        CboSIIRE.SetBounds(274, 315, 200, 28)
        CboSIIRE.MaxDropDownItems = 10
    End Sub

    Private Sub Cbosiire_DropDownClosed(sender As Object, e As EventArgs) Handles CboSIIRE.DropDownClosed
        CboSIIRE.SetBounds(274, 315, 18, 28)
        CboSIIRE.Refresh()
    End Sub

    Private Sub Cbosiire_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CboSIIRE.SelectionChangeCommitted

        Dim drowSiire As DataRow

        ' SelectedIndex works as a row index because the combo is bound to this same table in
        ' sorted order: picking the second of 10, 20, 30 puts 20 in txtSiire, and focus then
        ' returns to the text box.
        drowSiire = gdtbSiireS.Rows.Item(CboSIIRE.SelectedIndex)
        txtSiire.Text = Format(CInt(drowSiire("CD")), "####0")
        lblSiireNM.Text = CStr(drowSiire("NM"))
        txtSiire.Focus()
    End Sub

    ''' <summary>
    ''' Builds and fills gdtbTenpoS in the same way as the gdtbSiireS list, but does not sort it or
    ''' bind it to a control.
    ''' </summary>
    Private Sub subGetTenpoNM()

        Dim strSQL As String = ""
        Dim BUF(0) As DataColumn

        BUF(0) = gdtbTenpoS.Columns.Add("CD", GetType(Integer))
        gdtbTenpoS.PrimaryKey = BUF
        gdtbTenpoS.Columns.Add("NM", GetType(String))

        With gobjTenpo
            .mintKAISYA = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbTenpoS)
        End With

    End Sub


End Class
