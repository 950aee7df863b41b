'******************************************************************************
' スタンドイン : 共通ライブラリ clsCommDB の共通オブジェクト (gobjCommDB)
'               共通開始・終了 (初期設定XML)、DB接続、システム日付、メッセージ、
'               エラーログ、CSV/PDF ファイルの選択と書込み。
'******************************************************************************
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    '初期設定 (INI\初期設定.xml)
    Public Structure 初期設定Data
        Dim Xml会社 As String
        Dim Xml店舗 As String
        Dim Xml名称 As String
        Dim Xml端末 As String
        Dim Xml端末名称 As String
        Dim Xml担当者 As String
        Dim Xml複数起動 As String
        Dim Xmlオラクル As String
        Dim XmlCSV_READ_PATH As String
        Dim XmlCSV_READ_PATHLast As String
        Dim XmlCSV_READ_Last As String
        Dim XmlCSV_WRITE_PATH As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim XmlCSV_WRITE_Last As String
        Dim XmlEXCEL_PATH As String
        Dim XmlPDF_PATH As String
        Dim XmlLOG_PATH As String
        Dim XmlLOG As String
        Dim Xml端末Level As String
        Dim Xml担当Level As String
        Dim XmlメンテMode As String
        Dim Xml実行チェック As String
        Dim XmlSuperPassWord As String
        Dim XmlPrintNo As String
        Dim Xml検索 As String
        Dim Xml処理店舗 As String
        Dim Xmlプリンター As String
        Dim Xml週開始曜日 As String
        Dim Xml下代表示 As String
        Dim XmlTotalPage As String
        Dim Xml最終仕入Set As String
    End Structure

    Public Class cls共通DB

        Public mstrPATH As String                          'アプリケーションパス
        Public Xml初期設定 As 初期設定Data
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer                      'yyyyMMdd
        Public mintSYSDATE_Time As Integer                 'HHmmss
        Public gintSYS_TYPE As Integer
        Public mstrMsg_1 As String

        'CSV読込
        Public mstrCSV_Read_Title As String
        Public mstrCSV_Read_Path As String
        Public mstrCSV_Raed_Name As String
        Public mstrCSV_Read_File_Name As String
        Public mintCSV_Read_Status As Integer              '0:OK 1:ファイル無 2:フォルダー無 3:キャンセル
        'CSV書出し
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer             '0:OK 1:ファイル 2:フォルダー無 他:キャンセル

        Private mobjSerializer As New XmlSerializer(GetType(初期設定Data))

        Private Function pfc初期設定_File() As String
            Return Path.Combine(mstrPATH, "INI", "初期設定.xml")
        End Function

        '----------------------------------------------------------------------
        ' 共通開始 : 初期設定を読む (読めない場合 False)
        '----------------------------------------------------------------------
        Public Function pfc共通開始() As Boolean
            Try
                Using objStream As New FileStream(pfc初期設定_File(), FileMode.Open, FileAccess.Read)
                    Xml初期設定 = CType(mobjSerializer.Deserialize(objStream), 初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '----------------------------------------------------------------------
        ' 共通終了 : 初期設定を書き戻す
        '----------------------------------------------------------------------
        Public Sub psb共通終了()
            Using objStream As New FileStream(pfc初期設定_File(), FileMode.Create)
                mobjSerializer.Serialize(objStream, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub pfcGetSysdate()
            Dim dtmNow As Date = Now
            mintSYSDATE = CInt(Format(dtmNow, "yyyyMMdd"))
            mintSYSDATE_Time = CInt(Format(dtmNow, "HHmmss"))
        End Sub

        '----------------------------------------------------------------------
        ' メッセージ取得 : intFrom～intTo の最初のメッセージを mstrMsg_1 へ
        '----------------------------------------------------------------------
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Dim blnRtn As Boolean = False
            Using cmd As New OracleCommand("SELECT MSG FROM MSG WHERE KAISYA = :KAISYA AND NO BETWEEN :NO1 AND :NO2 ORDER BY NO", mcnnMate)
                cmd.Parameters.Add(":KAISYA", Val(Xml初期設定.Xml会社))
                cmd.Parameters.Add(":NO1", intFrom)
                cmd.Parameters.Add(":NO2", intTo)
                Using drd As OracleDataReader = cmd.ExecuteReader()
                    If drd.Read() Then
                        mstrMsg_1 = drd("MSG").ToString
                        blnRtn = True
                    End If
                End Using
            End Using
            Return blnRtn
        End Function

        '----------------------------------------------------------------------
        ' エラーログ出力 (LOG_PATH\ERR_yyyyMMdd.log へ追記)
        '----------------------------------------------------------------------
        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal ex As Exception)
            Dim strFolder As String = Xml初期設定.XmlLOG_PATH
            If strFolder = "" Then strFolder = Path.Combine(mstrPATH, "LOG")
            Directory.CreateDirectory(strFolder)
            File.AppendAllText(Path.Combine(strFolder, "ERR_" & Format(Now, "yyyyMMdd") & ".log"),
                               Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & strPGMID & " " & strSQL &
                               If(ex Is Nothing, "", " " & ex.Message) & vbCrLf)
        End Sub

        '----------------------------------------------------------------------
        ' CSV読込ファイル選択
        '----------------------------------------------------------------------
        Public Sub pfcCSV_READ_Main()
            Using dlg As New OpenFileDialog
                dlg.Title = mstrCSV_Read_Title
                dlg.InitialDirectory = mstrCSV_Read_Path
                dlg.FileName = mstrCSV_Raed_Name
                dlg.Filter = "CSVファイル(" & mstrCSV_Read_File_Name & ")|" & mstrCSV_Read_File_Name
                dlg.CheckFileExists = False
                dlg.CheckPathExists = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Read_Status = 3
                ElseIf Not Directory.Exists(Path.GetDirectoryName(dlg.FileName)) Then
                    mintCSV_Read_Status = 2
                ElseIf Not File.Exists(dlg.FileName) Then
                    mintCSV_Read_Status = 1
                Else
                    mstrCSV_Read_File_Name = dlg.FileName
                    mintCSV_Read_Status = 0
                End If
            End Using
        End Sub

        '----------------------------------------------------------------------
        ' 書出しファイル選択
        '----------------------------------------------------------------------
        Public Sub pfcCSV_Write_Main()
            Dim strFile As String
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                dlg.CheckPathExists = False
                dlg.OverwritePrompt = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 3
                    Exit Sub
                End If
                strFile = dlg.FileName
            End Using
            If Not strFile.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                strFile = strFile & mstrCSV_Write_Filter_Chk
            End If
            If Not Directory.Exists(Path.GetDirectoryName(strFile)) Then
                mintCSV_Write_Status = 2
            ElseIf File.Exists(strFile) AndAlso (File.GetAttributes(strFile) And FileAttributes.ReadOnly) <> 0 Then
                mintCSV_Write_Status = 1
            Else
                mstrCSV_Write_File_Name = strFile
                mstrCSV_Write_Path = Path.GetDirectoryName(strFile)
                mintCSV_Write_Status = 0
            End If
        End Sub

        '----------------------------------------------------------------------
        ' 1行書込み (blnAppend False:新規作成 True:追加)
        '----------------------------------------------------------------------
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using objWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Encoding.Default)
                    objWriter.WriteLine(strData)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, mstrCSV_Write_File_Name, ex)
                Return False
            End Try
        End Function

    End Class

End Namespace
