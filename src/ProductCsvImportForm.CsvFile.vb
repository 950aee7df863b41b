' Exports the rows that failed an import check to a CSV file, and reads a product CSV into
' gudtSYOHN with each field checked against its definition. On export, subＣＳＶ書出処理 asks gobjCommDB
' for a target file and then writes a heading line, a column header row and one line per failed
' row. On import, FncCSV検索処理 leads to a file dialog, then FncCSV_File_Cheak checks the column
' counts and counts the data lines. FncCSV読込処理 then passes each data line to FncCSV_Data_処理, which
' checks the fields, finds duplicates and keeps the gintOK_Co and gintNG_Co tallies. Both passes
' use the same rule to decide which lines are headers, based on gint1LineFlag and gint2LineFlag.
Option Explicit On
Option Strict On

Imports Oracle.DataAccess.Client
Imports GrapeCity.ActiveReports.Viewer.Win
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Extensibility
Imports GrapeCity.ActiveReports.Document
Imports System.Math
Imports System.IO
Imports System.Text

Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the save prompt, sets up the dialog fields on gobjCommDB and runs pfcCSV_Write_Main.
    ''' It then branches on the status that call leaves behind. Message 27 is shown only when both
    ''' the heading and the item writes succeed.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        Dim strFileName As String
        Dim intStatus As Integer

        With gobjCommDB
            '「保存します。よろしいでしょうか」
            If .FncGET_MSG(26, 26) = True Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        CntFP.cntsubFP_Disp(MES_MODE)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' When gintIniCSV_WRITE_Last is 1 the dialog opens in the last folder that was used; any
        ' other value uses the configured folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        strFileName = gobjCommDB.mstrCSV_Write_File_Name
        ' The status is read back from gobjCommDB after pfcCSV_Write_Main returns, and it picks
        ' exactly one message branch below.
        intStatus = gobjCommDB.mintCSV_Write_Status

        If intStatus = 0 Then
            'タイトル作成
            If fncCSV_Write_Head() = True Then
                If fncCSV_Write_Item() = True Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(MES_MODE)
                    ' The remembered folder is updated only on full success, so a cancel, a
                    ' missing folder or a failed write leaves the next dialog's start folder
                    ' unchanged.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                End If
            End If
        ElseIf intStatus = 1 Then
            'ファイル存在し
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(MES_MODE)
        ElseIf intStatus = 2 Then
            'フォルダーがない
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(MES_MODE)
        Else
            'キャンセルされました
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(MES_MODE)
        End If
    End Sub

    ''' <summary>
    ''' Writes the heading line through pfcCSV_Write_Item, passing False where every later write
    ''' passes True, and then writes the column row. On a failed write it returns False; when the
    ''' first write fails, message 20 is also shown here.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strSub As String

        ' With gHeaderTitle "A B" and gstrPGMID "P1" this yields "AB(P1)" followed by CRLF.
        strSub = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strSub) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Head = False
        End If

    End Function

    ''' <summary>
    ''' Builds the column header row from gudt帳票ヘッダー項目Data(0) and writes it as one line. Each name
    ''' is followed by a comma, and an empty column follows the fifth name.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean

        Dim strArray(7) As String
        Dim strData As String

        With gudt帳票ヘッダー項目Data(1)
            strArray(1) = .mstrHeaderNm1
            strArray(2) = .mstrHeaderNm2
            strArray(3) = .mstrHeaderNm3
            strArray(4) = .mstrHeaderNm4
            strArray(5) = .mstrHeaderNm5
            strArray(6) = .mstrHeaderNm6
            strArray(7) = .mstrHeaderNm7
        End With

        strData = ""

        With gudt帳票ヘッダー項目Data(0)
            strData = strData & .mstrHeaderNm1 & ","

            ' The same flags on gudt項目Data(2) and gudt項目Data(8) are tested in fncCSV_Write_Item,
            ' so the optional columns appear in both the header and the data lines, or in neither.
            If gudt項目Data(2).intFlag = 1 Then
                strData = strData & .mstrHeaderNm2 & ","
            End If
            If gudt項目Data(8).intFlag = 1 Then
                strData = strData & .mstrHeaderNm3 & ","
            End If

            strData = strData & .mstrHeaderNm4 & ","
            strData = strData & .mstrHeaderNm5 & ",,"
            strData = strData & .mstrHeaderNm6 & ","

        End With

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            fncCSV_Write_Title = False
        End If


    End Function

    ''' <summary>
    ''' Walks gudtSYOHN from index 1 and writes a line only for rows whose mintERR is nonzero. It
    ''' stops at the first failed write and returns False; otherwise it returns True.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim i As Integer
        Dim intStatus As Integer
        Dim strData As String

        intStatus = 0
        fncCSV_Write_Item = True

        ' Index 0 of gudtSYOHN is unused, so a length of 101 means 100 rows and sets the bar
        ' maximum to 100.
        CntFP.mcntFPintPbar(PB_MAX) = gudtSYOHN.Length - 1
        CntFP.mcntFPintPbar(PB_VAL) = 0
        CntFP.cntsubFP_Disp(PB_MODE)

        For i = 1 To gudtSYOHN.Length - 1
            With gudtSYOHN(i)
                strData = ""

                ' Rows without an error are skipped and do not move the progress bar, so the bar
                ' jumps from one failed row to the next.
                If .mintERR <> 0 Then
                    ' The first column is the slot number, which is the data row's position
                    ' counted from 1 with header lines excluded, not its line number in the source
                    ' file.
                    strData = strData & Format(i, "#0") & ","

                    If gudt項目Data(2).intFlag = 1 Then
                        strData = strData & Format(.mintTENPO, "#0") & ","
                    End If

                    If gudt項目Data(8).intFlag = 1 Then
                        strData = strData & Format(.mintBUMON, "#0") & ","
                    End If

                    strData = strData & Format(.mlngCD, "#0") & ","
                    strData = strData & .mstrNM & ","
                    strData = strData & .mstrErr & ","

                    If FncCSV_Write(strData) = False Then
                        fncCSV_Write_Item = False
                        GoTo errRtn
                    End If
                    CntFP.mcntFPintPbar(PB_VAL) = i
                    CntFP.cntsubFP_Disp(PB_MODE)
                End If
            End With
        Next

        ' After the loop i is one past the last index, so with 100 rows it is 101 and the bar is
        ' set to 100, full. With no rows it ends at 1 and the bar is set to 0.
        CntFP.mcntFPintPbar(PB_VAL) = i - 1
        CntFP.cntsubFP_Disp(PB_MODE)
        CntFP.Refresh()

        Exit Function
errRtn:
        Exit Function


    End Function
    ''' <summary>
    ''' Appends one line through pfcCSV_Write_Item. On failure it shows message 20 and returns
    ''' False.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        Dim blnRtn As Boolean = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            blnRtn = False
        End If
        Return blnRtn

    End Function

    ''' <summary>
    ''' With auto-numbering (intSyohnAuto 1 on item 3) the file is opened without a code column.
    ''' Otherwise item 3 must have a positive column number, or the user is told and nothing is
    ''' opened.
    ''' </summary>
    Private Function FncCSV検索処理() As Boolean
        Dim blnRet As Boolean = True

        If gudt項目Data(3).intSyohnAuto = 1 Then
            blnRet = FncCSV検索処理_Go()
        Else

            If gudt項目Data(3).intColam > 0 Then
                If FncCSV検索処理_Go() = True Then
                Else
                    blnRet = False
                End If
            Else
                MsgBox("商品コードが設定できません。定義を確認してください。")
                blnRet = False
            End If
        End If
        Return blnRet
    End Function


    ''' <summary>
    ''' Sets up the read dialog on gobjCommDB and runs pfcCSV_READ_Main. Only status 0 goes on to
    ''' check the file; statuses 1 and 2 show messages 21 and 22, and status 3 returns False with no
    ''' message.
    ''' </summary>
    Private Function FncCSV検索処理_Go() As Boolean
        Dim blnRet As Boolean = True

        With gobjCommDB
            .mstrCSV_Read_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

            If gintIniCSV_READ_Last = 1 Then
                .mstrCSV_Read_Path = gstrIniCSV_READ_PATHLast
            Else
                .mstrCSV_Read_Path = gstrIniCSV_READ_PATH
            End If
            .mstrCSV_Read_File_Name = "*.CSV"
            .mstrCSV_Raed_Name = "*.CSV"
            ' When gintSYS_TYPE is 1, a fixed default file name replaces the wildcard.
            If .gintSYS_TYPE = 1 Then
                .mstrCSV_Raed_Name = "商品CSV取込_H1280QFB.csv"
            End If

            .mstrCSV_Read_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
            .pfcCSV_READ_Main()

            Select Case .mintCSV_Read_Status

                Case 0
                    'ファイルチェック
                    blnRet = FncCSV_File_Cheak(.mstrCSV_Read_File_Name)

                Case 1
                    'ファイル存在しない
                    With gobjCommDB
                        If .FncGET_MSG(21, 21) = True Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(MES_MODE)
                    blnRet = False

                Case 2
                    'フォルダーない
                    With gobjCommDB
                        If .FncGET_MSG(22, 22) = True Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(MES_MODE)
                    blnRet = False

                Case 3
                    'キャンセルされました
                    blnRet = False

            End Select
        End With


        Return blnRet

    End Function


    Private Function FncCSV_File_Cheak(ByVal strFile As String) As Boolean
        Dim strLine As String
        Dim intLine As Integer
        Dim strItems() As String
        Dim blnRtn As Boolean

        Dim objCSV As New StreamReader(strFile, Encoding.Default)

        blnRtn = True
        intLine = 0

        Do While objCSV.Peek <> -1

            intLine = intLine + 1
            strLine = objCSV.ReadLine

            ' Splitting is on plain commas with no quote handling, so a quoted field that contains
            ' a comma counts as two fields.
            strItems = Strings.Split(strLine, ",")
            If gint1LineFlag > 0 And intLine = 1 And gstr種別 <> "" Then
                If Trim(strItems(0)) = Trim(gstr種別) Then
                Else
                    MsgBox("ファイルの種別が違います。")
                    blnRtn = False
                    Exit Do
                End If
            End If
            '1行目
            If intLine = 1 Then
                '1行目がデーターの場合
                If gint1LineFlag > 0 Or gint2LineFlag > 0 Then
                Else
                    If strItems.Length < gintMax_colam Then
                        MsgBox("ファイルフォーマットエラーがありました" & vbCrLf & vbCrLf & _
                        "行番号 : " & Format(intLine, "#0") & vbCrLf & _
                        "カラムが : " & Format(strItems.Length, "#0") & " カラムしかありません。")
                        blnRtn = False
                        Exit Do
                    End If
                End If
            End If
            '2行目
            If intLine = 2 Then
                '2行目がデーターの場合
                If gint1LineFlag > 0 And gint2LineFlag > 0 Then
                Else
                    If strItems.Length < gintMax_colam Then
                        MsgBox("ファイルフォーマットエラーがありました" & vbCrLf & vbCrLf & _
                        "行番号 : " & Format(intLine, "#0") & vbCrLf & _
                        "カラムが : " & Format(strItems.Length, "#0") & " カラムしかありません。")
                        blnRtn = False
                        Exit Do
                    End If
                End If
            End If

            If intLine > 2 Then
                If strItems.Length < gintMax_colam Then
                    MsgBox("ファイルフォーマットエラーがありました" & vbCrLf & vbCrLf & _
                    "行番号 : " & Format(intLine, "#0") & vbCrLf & _
                    "カラムが : " & Format(strItems.Length, "#0") & " カラムしかありません。")
                    blnRtn = False
                    Exit Do
                End If
            End If

        Loop

        objCSV.Close()

        ' This runs only if no check failed, so the whole file was read. For example, 12 lines
        ' with both flags set give 10 data lines; a file holding nothing but its header lines
        ' gives 0 or less and is rejected.
        If blnRtn = True Then
            gstrCSV_File_Name = strFile
            If gint1LineFlag > 0 Then
                intLine = intLine - 1
            End If
            If gint2LineFlag > 0 Then
                intLine = intLine - 1
            End If
            If intLine < 1 Then
                MsgBox("有効なデーターがありません。")
                blnRtn = False
            Else
                gintCSV_File_Co = intLine
            End If
        End If
        Return blnRtn
    End Function

    ''' <summary>
    ''' Second pass over the same file. It resets the tallies, sizes gudtSYOHN, and gives each data
    ''' line to FncCSV_Data_処理 with intCo as its slot. It uses the same header rules as
    ''' FncCSV_File_Cheak, so intCo ends at gintCSV_File_Co. It stops at the first line that returns
    ''' False.
    ''' </summary>
    Private Function FncCSV読込処理(ByVal strFile As String) As Boolean
        Dim strLine As String
        Dim strItems() As String
        Dim intline As Integer
        Dim intCo As Integer
        Dim blnRtn As Boolean

        Dim objCSV As New IO.StreamReader(strFile, Encoding.Default)

        Try
            blnRtn = True

            gintOK_Co = 0
            gintNG_Co = 0

            intCo = 0
            intline = 0
            ReDim gudtSYOHN(0)
            ' Index 0 stays unused. Data rows go to 1 through gintCSV_File_Co, the count from
            ' FncCSV_File_Cheak, so this must run after that check on the same file.
            ReDim gudtSYOHN(gintCSV_File_Co)

            ' The bar maximum is read from the label's text, which must hold a whole number after
            ' trimming or CInt fails.
            CntFP.mcntFPintPbar(PB_MAX) = CInt(Trim(lblRead_Co.Text))
            CntFP.mcntFPintPbar(PB_VAL) = 0
            CntFP.cntsubFP_Disp(PB_MODE)

            Do While objCSV.Peek <> -1

                strLine = objCSV.ReadLine
                strItems = Strings.Split(strLine, ",")

                intline = intline + 1
                '1行目
                If intline = 1 Then
                    '1行目がデーターの場合
                    If gint1LineFlag > 0 Or gint2LineFlag > 0 Then
                    Else
                        intCo = intCo + 1
                        If FncCSV_Data_処理(strLine, intCo) = False Then
                            blnRtn = False
                            Exit Do
                        End If
                    End If
                End If
                '2行目
                If intline = 2 Then
                    '2行目がデーターの場合
                    If gint1LineFlag > 0 And gint2LineFlag > 0 Then
                    Else
                        intCo = intCo + 1
                        If FncCSV_Data_処理(strLine, intCo) = False Then
                            blnRtn = False
                            Exit Do
                        End If
                    End If
                End If
                '3行目以降
                If intline > 2 Then
                    intCo = intCo + 1
                    If FncCSV_Data_処理(strLine, intCo) = False Then
                        blnRtn = False
                        Exit Do
                    End If
                End If

                ' The tally labels are refreshed every 100 file lines, header lines included,
                ' rather than after each line.
                If intline Mod 100 = 0 Then
                    OkCountLabel.Text = Format(gintOK_Co, "#,##0")
                    NgCountLabel.Text = Format(gintNG_Co, "#,##0")

                    OkCountLabel.Refresh()
                    NgCountLabel.Refresh()

                End If

                ' The bar shows data rows, so it trails the file line count by the number of
                ' header lines.
                CntFP.mcntFPintPbar(PB_VAL) = intCo
                CntFP.cntsubFP_Disp(PB_MODE)

            Loop

        Finally
            ' The Finally closes the reader even when processing a row throws.
            objCSV.Close()
        End Try

        Return blnRtn

    End Function

    ''' <summary>
    ''' Fills slot intLine from one CSV line. It clears the slot, takes an auto-numbered code if
    ''' that mode is on, and runs each mapped field through FncCSV_Data_Check_Main. It then sets tax
    ''' and rate, runs the duplicate check against earlier slots and updates the tallies.
    ''' </summary>
    Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean

        Dim blnRtn As Boolean = True
        Dim strLine() As String
        Dim i As Integer
        Dim ix As Integer
        Dim strData_Sub As String

        Dim intCD1 As Integer
        Dim lngCD1 As Long

        '配列クリアー
        Call SubGobjSyohn_New(intLine)
        '変数初期化
        strLine = Strings.Split(strData, ",")


        '自動採番の場合
        If gudt項目Data(3).intSyohnAuto = 1 Then
            gudtSYOHN(intLine).mlngCD = 0
            '自動採番取得
            With gobjSyohn
                .mintKaisya = gintIni会社
                ' The company is set on gobjSyohn before FncAuto_JAN_Get is called with
                ' gintJAN_Head, and that result becomes the row's code.
                gudtSYOHN(intLine).mlngCD = .FncAuto_JAN_Get(gintJAN_Head)
            End With
        End If

        ' These globals are reset for every row before the field loop and before
        ' SubSYOHN_TAXPBAISU_Set. Each row therefore starts from the same values, whatever the
        ' previous row left.
        gintURITAX = 99
        gintSIRTAX = 99
        gintPBAISU = 99
        '列数分　繰り返す
        For ix = 0 To gintMax_colam - 1
            '項目数分　繰り返す
            For i = 2 To gintSyohn_Max
                'XML、定義.セルNoと一致し、
                If gudt項目Data(i).intFlag = 1 AndAlso gudt項目Data(i).intColam = ix + 1 Then
                    ' intColam counts from 1, so intColam 3 reads strLine(2). FncCSV_File_Cheak
                    ' has already ensured at least gintMax_colam fields, which keeps ix in range.
                    ' All double quotes are removed, not only the outer ones.
                    strData_Sub = strLine(ix).Replace("""", "").Trim
                    '項目チェック処理
                    If FncCSV_Data_Check_Main(intLine, i, strData_Sub) = True Then
                    Else
                        blnRtn = False
                        Exit For
                    End If
                End If
            Next i
            If blnRtn = False Then
                Exit For
            End If
        Next ix

        'ＴＡＸ、追加割合確定
        SubSYOHN_TAXPBAISU_Set(intLine)

        '重複チェック処理
        'エラーなしの場合チェック
        If gudtSYOHN(intLine).mintERR = 0 Then
            ' The current row is compared with each earlier row that is not flagged 1, on both
            ' store and code. The first match is flagged and moved from the OK tally to the NG
            ' tally, and the current row stays OK. For rows 3, 7 and 9 with the same key: row 7
            ' flags row 3, row 9 flags row 7, and row 9 stays OK.
            For i = 1 To intLine - 1
                'もしエラーの場合
                If gudtSYOHN(i).mintERR = 1 Then
                Else
                    intCD1 = gudtSYOHN(i).mintTENPO
                    lngCD1 = gudtSYOHN(i).mlngCD
                    If intCD1 = gudtSYOHN(intLine).mintTENPO And _
                    lngCD1 = gudtSYOHN(intLine).mlngCD Then
                        gudtSYOHN(i).mintERR = 1
                        ' The note added to the earlier row carries the later row's slot number,
                        ' so row 3 gets "(重複:7)".
                        gudtSYOHN(i).mstrErr = gudtSYOHN(i).mstrErr & ",(重複:" & Format(intLine, "0") & ")"
                        gintOK_Co = gintOK_Co - 1
                        gintNG_Co = gintNG_Co + 1
                        Exit For
                    End If
                End If
            Next i
        End If

        ' Each row is counted exactly once here. A later duplicate can move it from OK to NG, but
        ' never adds it to a tally a second time.
        If gudtSYOHN(intLine).mintERR = 0 Then
            gintOK_Co = gintOK_Co + 1
        Else
            gintNG_Co = gintNG_Co + 1
        End If

        Return blnRtn

    End Function

    ''' <summary>
    ''' Looks up the field's name, numeric flag, zero flag and size, then runs the N, Z and B checks
    ''' in that order. On the first failure it writes "1" to item 190 and the name plus (N), (Z) or
    ''' (B) to item 191. The value itself is stored only when all three checks pass.
    ''' </summary>
    Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        Dim intByte As Integer
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim strName As String
        Dim blnRtn As Boolean = True

        strName = Trim(gudt項目Data(intXml).strName)
        intNumeric = gudt項目Data(intXml).intNumeric
        intZero = gudt項目Data(intXml).intZero
        intByte = gudt項目Data(intXml).intByte

        '半角スペース、ヌルはエラーにしない
        If strData = Nothing Then
            If intNumeric = 0 Then
                strData = " "
            Else
                strData = "0"
            End If
        End If
        'Nチェック
        If FncNumeric_check(strData, intNumeric) Then
            'Zチェック
            If FncZero_check(strData, intZero, intNumeric) Then
                'Ｂチェック
                If FncByte_check(strData, intByte, intNumeric) Then
                    Call FncCSV_Data_Set(intLine, intXml, strData)
                Else
                    Call FncCSV_Data_Set(intLine, 190, "1")
                    Call FncCSV_Data_Set(intLine, 191, strName & "(B)")
                End If
            Else
                Call FncCSV_Data_Set(intLine, 190, "1")
                Call FncCSV_Data_Set(intLine, 191, strName & "(Z)")
            End If
        Else
            Call FncCSV_Data_Set(intLine, 190, "1")
            Call FncCSV_Data_Set(intLine, 191, strName & "(N)")
        End If

        Return blnRtn
    End Function


#Region "項目チェック処理"

    ''' <summary>
    ''' Only intNumeric 1 requires IsNumeric; any other value lets the text through unchecked.
    ''' </summary>
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean
        Dim blnRet As Boolean = True
        If intNumeric = 1 Then
            If IsNumeric(strData) Then
            Else
                blnRet = False
            End If
        End If
        Return blnRet
    End Function

    ''' <summary>
    ''' Applies only to numeric fields with intZero 1. CLng rounds, so "0.4" becomes 0 and fails.
    ''' </summary>
    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean
        Dim blnRet As Boolean = True
        If intNumeric = 1 Then
            If intZero = 1 Then 'ゼロチェック
                If CLng(strData) = 0 Then
                    blnRet = False
                End If
            End If
        End If
        Return blnRet
    End Function

    ''' <summary>
    ''' strData is ByRef, so when gintUpCommaSyori is 1 the apostrophes are turned into spaces in
    ''' the value that FncCSV_Data_Check_Main then stores. For text, the Shift_JIS byte count must
    ''' not exceed intByte; a full-width character counts as 2 bytes, so intByte 10 allows 5 of
    ''' them.
    ''' </summary>
    Private Function FncByte_check(ByRef strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean
        Dim blnRet As Boolean = True

        Dim lngMax As Long
        If intnumeric = 0 Then
            'バイト処理
            '1:Byteデータの場合
            Dim int_Bch As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)

            If int_Bch > intByte Then
                blnRet = False

            Else
                ' Apostrophes in text are rejected when the setting is 0, replaced by spaces when
                ' it is 1, and kept when it is 2 or any other value.
                Select Case gintUpCommaSyori
                    Case 0
                        'エラー
                        If strData.Contains("'") = True Then

                            blnRet = False
                        End If
                    Case 1
                        'スペースに変換
                        strData = Replace(strData, "'", " ")

                    Case 2
                        'なにもしない
                End Select

            End If

        Else
            '数値の場合
            lngMax = CLng(10 ^ intByte - 1)   '3:999
            ' The limit is the largest number with intByte digits. Because CLng rounds, "999.6"
            ' becomes 1000 and fails when intByte is 3. Negative values have no lower bound here.
            If CLng(strData) > lngMax Then
                blnRet = False
            End If
        End If
        Return blnRet

    End Function

#End Region


End Class
