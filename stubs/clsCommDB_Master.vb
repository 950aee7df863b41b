'******************************************************************************
' スタンドイン : 共通ライブラリ clsCommDB のマスターオブジェクト
'               店舗・担当者・仕入先・メーカー・クラス・品番・サーチ(SNAME)・
'               システム・商品。SQL は Oracle.DataAccess.Client スタンドイン経由。
'******************************************************************************
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    '接続と共通オブジェクトだけを持つマスター (部門・商品履歴・最終仕入・発注・消費税)
    Public Class clsマスター
        Public mcnnMate As OracleConnection
        Public mobjcommDB As cls共通DB

        'SQL を :名前 の値で実行し、dtbTable へ読む (エラーはログに出して False)
        Protected Function pfcTable読込(ByVal strSQL As String, ByVal dtbTable As DataTable, ByVal ParamArray objParam() As Object) As Boolean
            Try
                Using cmd As New OracleCommand(strSQL, mcnnMate)
                    For intI As Integer = 0 To objParam.Length - 1 Step 2
                        cmd.Parameters.Add(CStr(objParam(intI)), objParam(intI + 1))
                    Next
                    Using drd As OracleDataReader = cmd.ExecuteReader()
                        dtbTable.Clear()
                        dtbTable.Load(drd, LoadOption.OverwriteChanges)
                    End Using
                End Using
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("", strSQL, ex)
                Return False
            End Try
        End Function

        '読んだ最初の行 (無い場合 Nothing)
        Protected Function pfc1行読込(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As DataRow
            Dim dtbWork As New DataTable
            pfcTable読込(strSQL, dtbWork, objParam)
            If dtbWork.Rows.Count = 0 Then Return Nothing
            Return dtbWork.Rows(0)
        End Function
    End Class

    'コード・名称のマスター (会社の全行を DataTable へ)
    Public Class clsコード名称マスター
        Inherits clsマスター
        Public mintKAISYA As Integer
        Private mstrTable As String
        Private mstrColumns As String

        Protected Sub New(ByVal strTable As String, Optional ByVal strColumns As String = "CD, NM")
            mstrTable = strTable
            mstrColumns = strColumns
        End Sub

        Public Function fncSQL_DataTable_Index_Get(ByVal dtbTable As DataTable) As Boolean
            Return pfcTable読込("SELECT " & mstrColumns & " FROM " & mstrTable & " WHERE KAISYA = :KAISYA", dtbTable, ":KAISYA", mintKAISYA)
        End Function
    End Class

    Public Class clsTenpo
        Inherits clsコード名称マスター
        Public Sub New()
            MyBase.New("TENPO")
        End Sub
    End Class

    Public Class clsSiire
        Inherits clsコード名称マスター
        Public Sub New()
            MyBase.New("SIIRE")
        End Sub
    End Class

    Public Class clsMaker
        Inherits clsコード名称マスター
        Public Sub New()
            MyBase.New("MAKER")
        End Sub
    End Class

    Public Class clsClass
        Inherits clsコード名称マスター
        Public Sub New()
            MyBase.New("CLASS")
        End Sub
    End Class

    Public Class clsHinban
        Inherits clsコード名称マスター
        Public Sub New()
            MyBase.New("HINBAN", "MAKER, HINBAN")
        End Sub
    End Class

    Public Class clsTanto
        Inherits clsコード名称マスター
        Public mlngCD As Long
        Public mstrTANTO_Name As String
        Public mintPassWord As Integer
        Public mintLevel As Integer

        Public Sub New()
            MyBase.New("TANTO")
        End Sub

        '担当者を会社・コードで探す
        Public Function fncTANTO_Check() As Boolean
            Dim drw As DataRow = pfc1行読込("SELECT NM, NVL(PASSWORD, 0) AS PASSWORD, NVL(LEVEL, 0) AS LEVEL FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD",
                                          ":KAISYA", mintKAISYA, ":CD", mlngCD)
            If drw Is Nothing Then Return False
            mstrTANTO_Name = drw("NM").ToString
            mintPassWord = CInt(drw("PASSWORD"))
            mintLevel = CInt(drw("LEVEL"))
            Return True
        End Function
    End Class

    Public Class clsSname
        Inherits clsコード名称マスター

        Public Structure SNAME_Data
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mdecVALUE1 As Decimal
            Dim mdecVALUE2 As Decimal
        End Structure
        Public mudtSNAME(0) As SNAME_Data

        Public Sub New()
            MyBase.New("SNAME", "MAIN, SUB, NM")
        End Sub

        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim drw As DataRow = pfc1行読込("SELECT NVL(VALUE1, 0) AS VALUE1, NVL(VALUE2, 0) AS VALUE2 FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB",
                                              ":KAISYA", .mintKAISYA, ":MAIN", .mintMAIN, ":SUB", .mlngSUB)
                If drw Is Nothing Then Return False
                .mdecVALUE1 = CDec(drw("VALUE1"))
                .mdecVALUE2 = CDec(drw("VALUE2"))
            End With
            Return True
        End Function
    End Class

    Public Class clsSystm
        Inherits clsマスター

        Public Structure SYSTM_Data
            Dim mintKAISYA As Integer
            Dim mintHASU As Integer
        End Structure
        Public mudtSYSTM(0) As SYSTM_Data

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New SYSTM_Data
        End Sub

        Public Function fncシステム_get() As Boolean
            Dim drw As DataRow = pfc1行読込("SELECT NVL(HASU, 0) AS HASU FROM SYSTM WHERE KAISYA = :KAISYA", ":KAISYA", mudtSYSTM(0).mintKAISYA)
            If drw Is Nothing Then Return False
            mudtSYSTM(0).mintHASU = CInt(drw("HASU"))
            Return True
        End Function
    End Class

    Public Class clsSyohn
        Inherits clsマスター

        Public Structure SYOHN_Data
            Dim mintKAISYA As Integer
            Dim mintTENPO As Integer
            Dim mlngCD As Long
            Dim mintBUMON As Integer
            Dim mintURITAX As Integer
        End Structure
        Public mudtSYOHN(0) As SYOHN_Data
        Public mintKaisya As Integer
        Public mbln有効(130) As Boolean
        Private mlngLastCD As Long                                     '最後に採番したコード

        Public Sub sub商品_Clear_All()
            mudtSYOHN(0) = New SYOHN_Data
        End Sub

        Public Function fnc商品_get() As Boolean
            With mudtSYOHN(0)
                Dim drw As DataRow = pfc1行読込("SELECT NVL(BUMON, 0) AS BUMON, NVL(URITAX, 0) AS URITAX FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD",
                                              ":KAISYA", .mintKAISYA, ":TENPO", .mintTENPO, ":CD", .mlngCD)
                If drw Is Nothing Then Return False
                .mintBUMON = CInt(drw("BUMON"))
                .mintURITAX = CInt(drw("URITAX"))
            End With
            Return True
        End Function

        '自動採番 : 会社の次の空きコード (この取込で採番済みのコードの次からも続ける)
        Public Function FncAuto_JAN_Get(ByVal intHead As Integer) As Long
            Dim drw As DataRow = pfc1行読込("SELECT NVL(MAX(CD), 0) AS CD FROM SYOHN WHERE KAISYA = :KAISYA", ":KAISYA", mintKaisya)
            mlngLastCD = Math.Max(mlngLastCD, CLng(drw("CD"))) + 1
            Return mlngLastCD
        End Function
    End Class

End Namespace
