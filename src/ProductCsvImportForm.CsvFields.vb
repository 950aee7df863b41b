' Copies one CSV value into one field of an in-memory product record, picking the field by a
' column index. The caller passes a row index into gudtSYOHN, a column index into the gudt項目Data
' settings table, and the raw text. The text is trimmed and converted to the field's type. For
' some columns, when the settings row's intCheck is 1, the value is checked against lookup
' functions such as FncTenpo_Check, FncSiire_Check, FncSName_Check and FncDate_Check. A failed
' check does not stop the import: it sets mintERR on the record and appends a note to mstrErr. A
' few columns also fill other fields or set module-level values, so the order in which columns of
' a row arrive matters for those cases.
Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form
#Region "外部データ検索"
    'CSVデータ項目設定プロシージャー
    '**************************************************************************
    '処  理  名:FncCSV_Data_Set
    '機      能:CSVデータの項目設定プロシージャー
    '引      数:p1 - 行
    '　　　　　:p2 - XML項目数
    '　　　　　:p3 - 設定データ
    '戻  り  値:True - 成功 , False - 失敗
    '処理説明  :
    '**************************************************************************
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean

        ' Used only by the color-code and size-code columns. Each of those cases sets it to True
        ' first, and a failed lookup clears it. It decides whether the matching text field is
        ' filled from the name table.
        Dim bln外部検索 As Boolean
        ' Check flag copied from the settings row for this column. Only the value 1 turns on the
        ' lookup and date checks. The fixed-value checks (tax classes, 設置区分, 発注区分, 期間限定区分) run
        ' whatever this flag is.
        Dim intchk As Integer
        ' Trimmed label from the settings row. It is used only as the prefix of the notes added to
        ' mstrErr.
        Dim strName As String

        ' The result is set to True here, and no path in this function sets it to False. Bad data
        ' is reported through mintERR and mstrErr instead. Text that CInt, CLng or CDec cannot
        ' convert, such as an empty field, raises an exception to the caller rather than returning
        ' False.
        FncCSV_Data_Set = True

        '項目名退避
        strName = ""
        ' Defaults for columns that have no settings row. For indexes 190 and 191 the label stays
        ' empty and the check flag stays 0, so no lookup check runs.
        intchk = 0
        ' The settings table is read only for indexes below 190. Indexes of 190 or above never
        ' touch gudt項目Data.
        If intXml < 190 Then
            strName = Trim(gudt項目Data(intXml).strName)
            intchk = gudt項目Data(intXml).intCheck
        End If

        ' Every assignment below writes to the record at intLine, so values from earlier columns
        ' of the same row are visible to later cases.
        With gudtSYOHN(intLine)
            ' Indexes with no Case, such as 0, 1, 105, 111 to 189, or anything above 191, fall
            ' through. The record is left unchanged and the function still returns True.
            Select Case intXml
                Case 2 '店番
                    ' Trim removes surrounding spaces before conversion, so " 12 " becomes 12.
                    ' CInt rounds a fractional value instead of rejecting it.
                    .mintTENPO = CInt(Trim(strData))
                    If intchk = 1 Then
                        '店舗存在チェック  
                        If FncTenpo_Check(.mintTENPO) = False Then
                            ' Error notes follow the pattern comma, label, then the value in
                            ' parentheses. Two failures on one row give ",店番(7),部門(3)", which
                            ' always starts with a comma.
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintTENPO & ")"
                        End If
                    End If

                Case 3 'コード
                    ' The code columns use CLng rather than CInt, so values above the Integer
                    ' range still convert.
                    .mlngCD = CLng(Trim(strData))

                Case 4 'システムコード
                    .mlngSCD = CLng(Trim(strData))

                Case 5 '名称
                    .mstrNM = Trim(strData)

                Case 6 'カナ
                    .mstrKANA = Trim(strData)

                Case 7 '規格
                    .mstrKIKAKU = Trim(strData)

                Case 8 '部門
                    ' Same pattern as the store column: convert, then check existence in the
                    ' department master only when the check flag is 1.
                    .mintBUMON = CInt(Trim(strData))
                    If intchk = 1 Then
                        '部門存在チェック  
                        If FncBumon_Check(.mintBUMON) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintBUMON & ")"
                        End If
                    End If

                Case 9 'メーカー
                    .mintMAKER = CInt(Trim(strData))
                    If intchk = 1 Then
                        'メーカー存在チェック  
                        If FncMaker_Check(.mintMAKER) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintMAKER & ")"
                        End If
                    End If

                Case 10 'クラス
                    .mintCLASS = CInt(Trim(strData))
                    If intchk = 1 Then
                        'クラス存在チェック  
                        If FncClass_Check(.mintCLASS) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintCLASS & ")"
                        End If
                    End If

                Case 11 '品名略称
                    .mintREPOT = CInt(Trim(strData))

                Case 12 '品番
                    .mstrHINBAN = Trim(strData)
                    If intchk = 1 Then
                        ' The part-number check also passes mintMAKER. It therefore relies on
                        ' column 9 having been stored for this record before column 12; otherwise
                        ' it checks against whatever maker value the record already holds.
                        If FncHinban_Check(.mintMAKER, .mstrHINBAN) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mstrHINBAN & ")"
                        End If
                    End If

                Case 13 '色
                    .mstrCOLOR = Trim(strData)

                Case 14 '寸法
                    .mstrSSIZE = Trim(strData)

                Case 15 '売上税区分
                    .mintURITAX = CInt(Trim(strData))
                    ' Only 0, 1, 2 and 9 are accepted, and this check ignores the check flag. Any
                    ' other value, such as 3, adds ",label(C)" and sets mintERR to 1.
                    If .mintURITAX = 0 Or .mintURITAX = 1 Or .mintURITAX = 2 Or .mintURITAX = 9 Then
                        '0-外税
                        '1-内税
                        '2-非課税
                        '9-対象外
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & strName & "(C)"
                    End If

                    ' gintURITAX is set to 99 on every row that reaches this column, whether the
                    ' value passed or failed.
                    gintURITAX = 99

                Case 16 '仕入税区分
                    .mintSIRTAX = CInt(Trim(strData))
                    ' Same accepted set as the sales tax class: 0, 1, 2 or 9. Anything else is
                    ' marked with "(C)".
                    If .mintSIRTAX = 0 Or .mintSIRTAX = 1 Or .mintSIRTAX = 2 Or .mintSIRTAX = 9 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & strName & "(C)"
                    End If

                    ' gintSIRTAX is set to 99 whenever this column is processed, independent of
                    ' the value.
                    gintSIRTAX = 99

                Case 17 '一手入数
                    .mintITAK = CInt(Trim(strData))

                Case 18 '設置区分
                    ' Only 0 or 1 is valid, checked regardless of the check flag.
                    .mintSETKUB = CInt(Trim(strData))
                    'データチェック
                    If .mintSETKUB = 0 Or .mintSETKUB = 1 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & strName & "(C)"
                    End If

                Case 19 '荷口地区
                    .mintNKUBN1 = CInt(Trim(strData))

                Case 20 '荷口
                    .mintNKUBN2 = CInt(Trim(strData))

                Case 21 'パック倍率(ケース入数)
                    .mintPBAISU = CInt(Trim(strData))

                    ' gintPBAISU is set to 99 whenever this column is processed. The stored
                    ' multiplier itself is not validated.
                    gintPBAISU = 99

                Case 22 '混在区分
                    .mintMIX = CInt(Trim(strData))

                Case 23 '棚番
                    .mintTANABAN = CInt(Trim(strData))

                Case 24 '担当者
                    .mlngTANTO = CLng(Trim(strData))
                    If intchk = 1 Then
                        '担当者存在チェック  
                        If FncTanto_Check(.mlngTANTO) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mlngTANTO & ")"
                        End If
                    End If

                Case 25 '出庫基準
                    .mintSYUKYU = CInt(Trim(strData))
                    If intchk = 1 Then
                        '出庫基準チェック  
                        If FncSName_Check(21, .mintSYUKYU) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintSYUKYU & ")"
                        End If
                    End If

                Case 26 '土間数
                    ' CDec converts using the current culture's number format, so the decimal
                    ' separator in the CSV must match it.
                    .mdecDOSUU = CDec(Trim(strData))

                Case 27 '陳列量
                    .mdecYOURYOU = CDec(Trim(strData))
                    If intchk = 1 Then
                        '陳列量チェック  
                        If FncSName_Check(17, .mdecYOURYOU) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mdecYOURYOU & ")"
                        End If
                    End If

                Case 28 '入数
                    .mdecIRISUU = CDec(Trim(strData))

                Case 29 '単位
                    .mintTANI = CInt(Trim(strData))

                Case 30 '定価
                    .mdecTEIKA = CDec(Trim(strData))

                Case 31 '保証金額
                    .mdecIDKIN = CDec(Trim(strData))

                Case 32 '仕入先
                    ' Supplier existence is checked the same way for this column and for the first
                    ' and second supplier columns (41 and 46).
                    .mintSIIRE = CInt(Trim(strData))
                    If intchk = 1 Then
                        '仕入先存在チェック  
                        If FncSiire_Check(.mintSIIRE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintSIIRE & ")"
                        End If
                    End If

                Case 33 '売上原単価
                    .mdecUKINS = CDec(Trim(strData))

                Case 34 '売上卸値
                    .mdecUKIN = CDec(Trim(strData))

                Case 35 '売上店頭単価
                    .mdecDKINS = CDec(Trim(strData))

                Case 36 '売上店頭店頭
                    .mdecDKIN = CDec(Trim(strData))

                Case 37 '売上法人単価
                    .mdecTUKINS = CDec(Trim(strData))

                Case 38 '売上法人店頭
                    .mdecTUKIN = CDec(Trim(strData))

                Case 39 '売上法人特売単価
                    .mdecTDKINS = CDec(Trim(strData))

                Case 40 '売上法人特売店頭
                    .mdecTDKIN = CDec(Trim(strData))

                Case 41 '第１仕入先コード
                    .mintSIIRE1 = CInt(Trim(strData))
                    If intchk = 1 Then
                        '仕入先存在チェック  
                        If FncSiire_Check(.mintSIIRE1) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintSIIRE1 & ")"
                        End If
                    End If

                Case 42 '第１原単価
                    .mdecUKINS1 = CDec(Trim(strData))

                Case 43 '第１仕入
                    .mdecUKIN1 = CDec(Trim(strData))

                Case 44 '第１特売原単価
                    .mdecDKINS1 = CDec(Trim(strData))

                Case 45 '第１特売仕入
                    .mdecDKIN1 = CDec(Trim(strData))

                Case 46 '第２仕入先コード
                    .mintSIIRE2 = CInt(Trim(strData))
                    If intchk = 1 Then
                        '仕入先存在チェック  
                        If FncSiire_Check(.mintSIIRE2) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintSIIRE2 & ")"
                        End If
                    End If

                Case 47 '第２原単価
                    .mdecUKINS2 = CDec(Trim(strData))

                Case 48 '第２仕入
                    .mdecUKIN2 = CDec(Trim(strData))

                Case 49 '第２特売原単価
                    .mdecDKINS2 = CDec(Trim(strData))

                Case 50 '第２特売仕入
                    .mdecDKIN2 = CDec(Trim(strData))

                Case 51 '繰入金１
                    .mdecKUKIN1 = CDec(Trim(strData))

                Case 52 '繰入金２
                    .mdecKUKIN2 = CDec(Trim(strData))

                Case 53 '繰入金３
                    .mdecKUKIN3 = CDec(Trim(strData))

                Case 54 '更新年月日
                    ' The date is held as an integer and is validated only when the check flag is
                    ' 1. A failure adds ",label(DATE)" and sets mintERR to 1.
                    .mintUDATE = CInt(Trim(strData))

                    If intchk = 1 Then
                        '日付チェック
                        If FncDate_Check(.mintUDATE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(DATE)"
                        End If
                    End If


                Case 55 'セール開始予定年月日
                    .mintSSDATE = CInt(Trim(strData))

                    If intchk = 1 Then
                        '日付チェック
                        If FncDate_Check(.mintSSDATE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(DATE)"
                        End If
                    End If


                Case 56 'セール終了予定年月日
                    .mintESDATE = CInt(Trim(strData))

                    If intchk = 1 Then
                        '日付チェック
                        If FncDate_Check(.mintESDATE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(DATE)"
                        End If
                    End If


                Case 57 '色ＣＤ
                    .mintCOLONO = CInt(Trim(strData))
                    ' Starts as True, so when no check is requested the color name is still filled
                    ' in. Only a failed name check stops the fill-in.
                    bln外部検索 = True
                    If intchk = 1 Then
                        '色名チェック  
                        If FncSName_Check(8, .mintCOLONO) = True Then
                        Else
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintCOLONO & ")"
                            bln外部検索 = False 'マスターＣＤの色がセット出来なかった場合
                        End If
                    End If
                    If bln外部検索 = True Then
                        ' When the color column's settings flag (row 13) is 0, mbln有効(13) is
                        ' marked True and mstrCOLOR is filled from name table 8 for this code,
                        ' then passed through gFncバイトカット with 10. If column 13 was stored earlier
                        ' on the same row, its text is overwritten here.
                        If gudt項目Data(13).intFlag = 0 Then
                            gobjSyohn.mbln有効(13) = True '色セット
                            .mstrCOLOR = GetSNameNm(8, .mintCOLONO).Trim()
                            .mstrCOLOR = gFncバイトカット(.mstrCOLOR, 10)
                        End If
                    End If


                Case 58 'サイズＣＤ
                    .mintSIZENO = CInt(Trim(strData))
                    ' Same flow as the color code, but it uses name table 6 and the size column's
                    ' settings row 14, and fills mstrSSIZE.
                    bln外部検索 = True
                    If intchk = 1 Then
                        'サイズ名チェック  
                        If FncSName_Check(6, .mintSIZENO) = True Then
                        Else
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintSIZENO & ")"
                            bln外部検索 = False 'マスターＣＤのサイズがセット出来なかった場合
                        End If
                    End If
                    If bln外部検索 = True Then
                        If gudt項目Data(14).intFlag = 0 Then
                            gobjSyohn.mbln有効(14) = True 'サイズセット
                            .mstrSSIZE = GetSNameNm(6, .mintSIZENO).Trim()
                            .mstrSSIZE = gFncバイトカット(.mstrSSIZE, 10)
                        End If
                    End If


                Case 59 '季節コード
                    .mintKISETU = CInt(Trim(strData))
                    '類型チェック
                    If intchk = 1 Then
                        ' Season codes are checked against name table 3 when the check flag is 1.
                        If FncSName_Check(3, .mintKISETU) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintKISETU & ")"
                        End If
                    End If

                Case 60 '原産地コード
                    .mintGENKA = CInt(Trim(strData))

                Case 61 '産地
                    .mintPRES = CInt(Trim(strData))

                Case 62 '企画コード
                    .mintKIKAKCD1 = CInt(Trim(strData))
                    If intchk = 1 Then
                        ' Each of the six planning-code columns checks its own name table, from 61
                        ' through 66 in column order.
                        If FncSName_Check(61, .mintKIKAKCD1) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintKIKAKCD1 & ")"
                        End If
                    End If

                Case 63 '企画コード
                    .mintKIKAKCD2 = CInt(Trim(strData))
                    If intchk = 1 Then
                        If FncSName_Check(62, .mintKIKAKCD2) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintKIKAKCD2 & ")"
                        End If
                    End If

                Case 64 '企画コード
                    .mintKIKAKCD3 = CInt(Trim(strData))
                    If intchk = 1 Then
                        If FncSName_Check(63, .mintKIKAKCD3) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintKIKAKCD3 & ")"
                        End If
                    End If

                Case 65 '企画コード
                    .mintKIKAKCD4 = CInt(Trim(strData))
                    If intchk = 1 Then
                        If FncSName_Check(64, .mintKIKAKCD4) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintKIKAKCD4 & ")"
                        End If
                    End If

                Case 66 '企画コード
                    .mintKIKAKCD5 = CInt(Trim(strData))
                    If intchk = 1 Then
                        If FncSName_Check(65, .mintKIKAKCD5) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintKIKAKCD5 & ")"
                        End If
                    End If

                Case 67 '企画コード
                    .mintKIKAKCD6 = CInt(Trim(strData))
                    If intchk = 1 Then
                        If FncSName_Check(66, .mintKIKAKCD6) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintKIKAKCD6 & ")"
                        End If
                    End If

                Case 68 '販促区分1
                    .mintHINKUBN1 = CInt(Trim(strData))

                Case 69 '販促コード
                    .mintHINKUBN2 = CInt(Trim(strData))
                    If intchk = 1 Then
                        ' The table number comes from the value stored by column 68. If column 68
                        ' has not been processed for this row, the check uses whatever
                        ' mintHINKUBN1 already holds.
                        If FncSName_Check(.mintHINKUBN1, .mintHINKUBN2) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintHINKUBN2 & ")"
                        End If
                    End If

                Case 70 '在庫数
                    .mdecZKOSU = CDec(Trim(strData))

                Case 71 '在庫低価額
                    .mdecZDKEI = CDec(Trim(strData))

                Case 72 '在庫原単価
                    .mdecZUKEI = CDec(Trim(strData))

                Case 73 'オープン項目１
                    .mstrOPEN1 = Trim(strData)

                Case 74 '期間限定区分
                    .mintKINKYU = CInt(Trim(strData))

                    '類型チェック
                    If .mintKINKYU = 0 Or .mintKINKYU = 1 Or .mintKINKYU = 2 Or .mintKINKYU = 3 Or .mintKINKYU = 4 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & strName & "(C)"
                    End If

                Case 75 '期間限定開始日
                    .mintKDATE = CInt(Trim(strData))

                    If intchk = 1 Then
                        '日付チェック
                        If FncDate_Check(.mintKDATE) = False Then
                            ' Date failures in this column and in columns 96, 97 and 108 set
                            ' mintERR to 9, while all other failures set 1. Because later cases
                            ' overwrite the flag, a row that fails here and then fails column 106
                            ' ends with mintERR 1, not 9.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & strName & "(DATE)"
                        End If
                    End If

                Case 76 '方南１
                    ' Columns 76 to 95 are stored in ten pairs of decimal fields, with the second
                    ' field of each pair carrying the S suffix. None of them is validated.
                    .mdecHUkin1 = CDec(Trim(strData))

                Case 77
                    .mdecHUkin1S = CDec(Trim(strData))

                Case 78
                    .mdecHUkin2 = CDec(Trim(strData))

                Case 79
                    .mdecHUkin2S = CDec(Trim(strData))

                Case 80
                    .mdecHUkin3 = CDec(Trim(strData))

                Case 81
                    .mdecHUkin3S = CDec(Trim(strData))

                Case 82
                    .mdecHUkin4 = CDec(Trim(strData))

                Case 83
                    .mdecHUkin4S = CDec(Trim(strData))

                Case 84
                    .mdecHUkin5 = CDec(Trim(strData))

                Case 85
                    .mdecHUkin5S = CDec(Trim(strData))

                Case 86
                    .mdecHUkin6 = CDec(Trim(strData))

                Case 87
                    .mdecHUkin6S = CDec(Trim(strData))

                Case 88
                    .mdecHUkin7 = CDec(Trim(strData))

                Case 89
                    .mdecHUkin7S = CDec(Trim(strData))

                Case 90
                    .mdecHUkin8 = CDec(Trim(strData))

                Case 91
                    .mdecHUkin8S = CDec(Trim(strData))

                Case 92
                    .mdecHUkin9 = CDec(Trim(strData))

                Case 93
                    .mdecHUkin9S = CDec(Trim(strData))

                Case 94
                    .mdecHUkin10 = CDec(Trim(strData))

                Case 95
                    .mdecHUkin10S = CDec(Trim(strData))

                Case 96 '販売期間終了分類
                    .mintHTDATE = CInt(Trim(strData))
                    If intchk = 1 Then
                        '日付チェック
                        If FncDate_Check(.mintHTDATE) = False Then
                            ' Same date rule as column 75: a failure sets mintERR to 9, not 1.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & strName & "(DATE)"
                        End If
                    End If

                Case 97 '撤去分類
                    .mintSMDATE = CInt(Trim(strData))

                    If intchk = 1 Then
                        '日付チェック
                        If FncDate_Check(.mintSMDATE) = False Then
                            ' Also sets mintERR to 9 on a date failure.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & strName & "(DATE)"
                        End If
                    End If

                Case 98 'メモ
                    .mstrMEMO = Trim(strData)

                Case 99 '値入率
                    .mintNBRITU = CInt(Trim(strData))

                Case 100 '最低販売数
                    .mintHMINSUU = CInt(Trim(strData))

                Case 101 '最高販売数
                    .mintHMAXSUU = CInt(Trim(strData))

                Case 102 '画像
                    .mstrGAZOU = Trim(strData)

                Case 103 '綿区分
                    .mintMenKubn = CInt(Trim(strData))

                    '類型チェック
                    If intchk = 1 Then
                        ' Checked against name table 60 when the check flag is 1.
                        If FncSName_Check(60, .mintMenKubn) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & strName & "(" & .mintMenKubn & ")"
                        End If
                    End If

                Case 104 'Fポイント
                    .mintFPOINT = CInt(Trim(strData))

                Case 106 '発注区分
                    .mintHKUBN = CInt(Trim(strData))

                    'データチェック
                    If .mintHKUBN = 0 Or .mintHKUBN = 1 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & strName & "(C)"
                    End If

                Case 107 '発注ロット
                    ' The value goes through CInt before CDec, so fractions are rounded to a whole
                    ' number first. For example, "2.5" becomes 2 and "3.5" becomes 4, because CInt
                    ' rounds halves to the even number.
                    .mdecHALOT = CDec(CInt(Trim(strData)))

                Case 108 '発注締日
                    .mintHATDATE = CInt(Trim(strData))

                    ' Date failures for the order cutoff also set mintERR to 9.
                    If intchk = 1 Then
                        '日付チェック
                        If FncDate_Check(.mintHATDATE) = False Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & strName & "(DATE)"
                        End If
                    End If

                Case 109 '発注倍率
                    .mintHATEN = CInt(Trim(strData))

                Case 110 '帳簿在庫区分
                    ' Stored as a decimal even though it is a class column; no value range is
                    ' checked.
                    .mdecTZAIKO = CDec(Trim(strData))

                Case 190 'エラー備考
                    ' The error-remarks column sets the error flag whatever its text is. strData
                    ' is not read in this case.
                    .mintERR = 1

                Case 191 '生データ
                    ' The raw-data column adds its text to mstrErr untrimmed, after a comma, so it
                    ' sits behind any check notes already recorded for this row.
                    .mstrErr = .mstrErr & "," & strData

            End Select
        End With
    End Function
#End Region
End Class
