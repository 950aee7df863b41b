'******************************************************************************
' スタンドイン : 共通ライブラリ clsCommDB の配列オブジェクト
'               商品配列 (gobjSyohn配列 : 商品・商品履歴・商品発注・店舗別商品・
'               端末別作業コード) と 商品掛率配列 (gobjSyRitu : 掛率・店舗別掛率)。
'               行 0 ～ 件数-1 を接続の今のトランザクションの中で書く。
'******************************************************************************
Imports Oracle.DataAccess.Client

Namespace clsCommDB

    Public Class cls配列基底
        Inherits clsマスター
        Public mtrnOracle As OracleTransaction                          'コマンドは接続の今のトランザクションで動く
        Public gintKAISYA As Integer                                   '会社
        Public gintTENPO As Integer                                    '店舗
        Public gintTNMTNO As Integer                                   '端末NO

        '端末の作業コード (TANAKAN) の条件
        Protected Const mstrTANAKAN条件 As String = " IN (SELECT TJAN FROM TANAKAN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND TNMTNO = :TNMTNO)"

        '行 0 ～ intMax-1 ごとに SQL を実行 (:列名 に行の値をバインド)
        Protected Function pfc配列実行(ByVal strSQL As String, ByVal intMax As Integer, ByVal fncRow As Func(Of Integer, Dictionary(Of String, Object))) As Boolean
            Try
                For intI As Integer = 0 To intMax - 1
                    Using cmd As New OracleCommand(strSQL, mcnnMate)
                        For Each kvp As KeyValuePair(Of String, Object) In fncRow(intI)
                            cmd.Parameters.Add(":" & kvp.Key, kvp.Value)
                        Next
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("", strSQL, ex)
                Return False
            End Try
        End Function

        '会社・店舗・端末を条件に読み、dtbTable へ入れる
        Protected Function pfc端末読込(ByVal strSQL As String, ByVal dtbTable As DataTable) As Boolean
            Return pfcTable読込(strSQL, dtbTable, ":KAISYA", gintKAISYA, ":TENPO", gintTENPO, ":TNMTNO", gintTNMTNO)
        End Function

        Protected Shared Function pfcInsert文(ByVal strTable As String, ByVal dicRow As Dictionary(Of String, Object)) As String
            Return "INSERT INTO " & strTable & " (" & String.Join(", ", dicRow.Keys) & ") VALUES (:" & String.Join(", :", dicRow.Keys) & ")"
        End Function

        '有効フラグの立った列と更新スタンプだけを SET する
        Protected Shared Function pfcUpdate文(ByVal strTable As String, ByVal bln有効() As Boolean, ByVal dic有効列 As Dictionary(Of Integer, String),
                                            ByVal strStamp As String, ByVal strKey As String) As String
            Dim lstSet As New List(Of String)
            For Each kvp As KeyValuePair(Of Integer, String) In dic有効列
                If bln有効(kvp.Key) Then lstSet.Add(kvp.Value)
            Next
            lstSet.AddRange(strStamp.Split(","c))
            Return "UPDATE " & strTable & " SET " & String.Join(", ", lstSet.ConvertAll(Function(s) s & " = :" & s)) & " WHERE " & strKey
        End Function
    End Class

    Public Class cls商品配列
        Inherits cls配列基底
        Public gintMax As Integer
        Public mbln有効(130) As Boolean

        '商品・発注・端末作業コード 共用
        Public mintKAISYA() As Integer
        Public mintTENPO() As Integer
        Public mintTNMTNO() As Integer
        '端末作業コード (TANAKAN)
        Public mintTTENPO() As Integer
        Public mintTBUMON() As Integer
        Public mlngTJAN() As Long
        Public mintTYOU() As Integer
        Public mintTANA() As Integer
        '商品
        Public mlngCD() As Long
        Public mlngSCD() As Long
        Public mstrNM() As String
        Public mstrKANA() As String
        Public mintBUMON() As Integer
        Public mstrHINBAN() As String
        Public mstrCOLOR() As String
        Public mdecIRISUU() As Decimal
        Public mintTANI() As Integer
        Public mdecTEIKA() As Decimal
        Public mintSIIRE() As Integer
        Public mdecUKINS() As Decimal
        Public mdecUKIN() As Decimal
        Public mdecDKINS() As Decimal
        Public mdecDKIN() As Decimal
        Public mintSETDATE() As Integer
        Public mintHENDATE() As Integer
        Public mintDELDATE() As Integer
        Public mintKOSDATE() As Integer
        Public mintKOSTIME() As Integer
        Public mstrPGMID() As String
        Public mintDATE() As Integer
        '商品発注
        Public mintHKUBN() As Integer
        Public mintHATEN() As Integer
        Public mdecHALOT() As Decimal
        Public mdecTZAIKO() As Decimal
        Public mintZHADATE() As Integer
        Public mintHATDATE() As Integer
        '商品履歴
        Public mintPR_MODE As Integer
        Public mintPR_TNMTNO As Integer
        Public mlngPR_TANTO As Long
        Public mstrPR_PGMID As String
        Public mintPR_DATE As Integer
        Public mintPR_TIME As Integer

        '有効フラグ → 列 (番号は画面の項目定義と同じ)
        Private Shared ReadOnly mdic商品列 As New Dictionary(Of Integer, String) From {
            {5, "NM"}, {6, "KANA"}, {8, "BUMON"}, {12, "HINBAN"}, {13, "COLOR"}, {28, "IRISUU"}, {29, "TANI"},
            {30, "TEIKA"}, {32, "SIIRE"}, {33, "UKINS"}, {34, "UKIN"}, {35, "DKINS"}, {36, "DKIN"}}
        Private Shared ReadOnly mdic発注列 As New Dictionary(Of Integer, String) From {{6, "HALOT"}}
        'KAISYA・TENPO 以外の商品の列
        Private Const mstr商品列 As String = "CD, SCD, NM, KANA, BUMON, HINBAN, COLOR, IRISUU, TANI, TEIKA, SIIRE, URITAX, UKINS, UKIN, DKINS, DKIN, SETDATE, HENDATE, DELDATE, KOSDATE, KOSTIME, TNMTNO, PGMID, DATE"
        Private Const mstr商品キー As String = "KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"

        Private Function pfc商品行(ByVal intI As Integer) As Dictionary(Of String, Object)
            Return New Dictionary(Of String, Object) From {
                {"KAISYA", mintKAISYA(intI)}, {"TENPO", mintTENPO(intI)}, {"CD", mlngCD(intI)}, {"SCD", mlngSCD(intI)},
                {"NM", mstrNM(intI)}, {"KANA", mstrKANA(intI)}, {"BUMON", mintBUMON(intI)}, {"HINBAN", mstrHINBAN(intI)},
                {"COLOR", mstrCOLOR(intI)}, {"IRISUU", mdecIRISUU(intI)}, {"TANI", mintTANI(intI)}, {"TEIKA", mdecTEIKA(intI)},
                {"SIIRE", mintSIIRE(intI)}, {"UKINS", mdecUKINS(intI)}, {"UKIN", mdecUKIN(intI)}, {"DKINS", mdecDKINS(intI)},
                {"DKIN", mdecDKIN(intI)}, {"SETDATE", mintSETDATE(intI)}, {"HENDATE", mintHENDATE(intI)}, {"DELDATE", mintDELDATE(intI)},
                {"KOSDATE", mintKOSDATE(intI)}, {"KOSTIME", mintKOSTIME(intI)}, {"TNMTNO", mintTNMTNO(intI)},
                {"PGMID", mstrPGMID(intI)}, {"DATE", mintDATE(intI)}}
        End Function

        Private Function pfc発注行(ByVal intI As Integer) As Dictionary(Of String, Object)
            Return New Dictionary(Of String, Object) From {
                {"KAISYA", mintKAISYA(intI)}, {"TENPO", mintTENPO(intI)}, {"CD", mlngCD(intI)}, {"HKUBN", mintHKUBN(intI)},
                {"HATEN", mintHATEN(intI)}, {"HALOT", mdecHALOT(intI)}, {"TZAIKO", mdecTZAIKO(intI)}, {"ZHADATE", mintZHADATE(intI)},
                {"HATDATE", mintHATDATE(intI)}, {"SETDATE", mintSETDATE(intI)}, {"HENDATE", mintHENDATE(intI)},
                {"KOSDATE", mintKOSDATE(intI)}, {"KOSTIME", mintKOSTIME(intI)}, {"TNMTNO", mintTNMTNO(intI)}, {"PGMID", mstrPGMID(intI)}}
        End Function

        Private Function pfcキー行(ByVal intI As Integer) As Dictionary(Of String, Object)
            Return New Dictionary(Of String, Object) From {{"KAISYA", mintKAISYA(intI)}, {"TENPO", mintTENPO(intI)}, {"CD", mlngCD(intI)}}
        End Function

#Region "端末作業コード"
        Public Function FncTanakan_Delete() As Boolean
            Return pfc配列実行("DELETE FROM TANAKAN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND TNMTNO = :TNMTNO", 1,
                               Function(i) New Dictionary(Of String, Object) From {{"KAISYA", gintKAISYA}, {"TENPO", gintTENPO}, {"TNMTNO", gintTNMTNO}})
        End Function

        Public Function FncTanakan_Insert配列() As Boolean
            Return pfc配列実行("INSERT INTO TANAKAN (KAISYA, TENPO, TNMTNO, TTENPO, TBUMON, TJAN, TYOU, TANA) VALUES (:KAISYA, :TENPO, :TNMTNO, :TTENPO, :TBUMON, :TJAN, :TYOU, :TANA)", gintMax,
                               Function(i) New Dictionary(Of String, Object) From {
                                   {"KAISYA", mintKAISYA(i)}, {"TENPO", mintTENPO(i)}, {"TNMTNO", mintTNMTNO(i)}, {"TTENPO", mintTTENPO(i)},
                                   {"TBUMON", mintTBUMON(i)}, {"TJAN", mlngTJAN(i)}, {"TYOU", mintTYOU(i)}, {"TANA", mintTANA(i)}})
        End Function
#End Region

#Region "商品"
        Public Function FncSyohn_Select_F1280MTA(ByVal dtbTable As DataTable) As Boolean
            Return pfc端末読込("SELECT TENPO, CD, BUMON, SIIRE, URITAX, DKIN, DKINS, UKIN, UKINS FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = 0 AND CD" & mstrTANAKAN条件, dtbTable)
        End Function

        Public Sub SubSyohn配列_Clear()
            gintMax = 0
            SubSyohn配列_ReDim(0)
        End Sub

        Public Sub SubSyohn配列_ReDim(ByVal intMax As Integer)
            ReDim mintKAISYA(intMax), mintTENPO(intMax), mlngCD(intMax), mlngSCD(intMax), mstrNM(intMax), mstrKANA(intMax)
            ReDim mintBUMON(intMax), mstrHINBAN(intMax), mstrCOLOR(intMax), mdecIRISUU(intMax), mintTANI(intMax), mdecTEIKA(intMax)
            ReDim mintSIIRE(intMax), mdecUKINS(intMax), mdecUKIN(intMax), mdecDKINS(intMax), mdecDKIN(intMax)
            ReDim mintSETDATE(intMax), mintHENDATE(intMax), mintDELDATE(intMax), mintKOSDATE(intMax), mintKOSTIME(intMax)
            ReDim mintTNMTNO(intMax), mstrPGMID(intMax), mintDATE(intMax)
        End Sub

        Public Function FncSyohn_InSert配列() As Boolean
            Return pfc配列実行(pfcInsert文("SYOHN", pfc商品行(0)), gintMax, AddressOf pfc商品行)
        End Function

        Public Function FncSyohn_UpDate配列() As Boolean
            Return pfc配列実行(pfcUpdate文("SYOHN", mbln有効, mdic商品列, "KOSDATE,KOSTIME,TNMTNO,PGMID,DATE", mstr商品キー), gintMax, AddressOf pfc商品行)
        End Function

        '商品の今の行を履歴へ写す
        Public Function FncSyohnPR_InsertSelect配列() As Boolean
            Return pfc配列実行("INSERT INTO SYOHNPR (KAISYA, TENPO, " & mstr商品列 & ", PR_MODE, PR_TNMTNO, PR_TANTO, PR_PGMID, PR_DATE, PR_TIME)" &
                               " SELECT KAISYA, TENPO, " & mstr商品列 & ", :PR_MODE, :PR_TNMTNO, :PR_TANTO, :PR_PGMID, :PR_DATE, :PR_TIME FROM SYOHN WHERE " & mstr商品キー, gintMax,
                               Function(i)
                                   Dim dicRow As Dictionary(Of String, Object) = pfcキー行(i)
                                   dicRow.Add("PR_MODE", mintPR_MODE) : dicRow.Add("PR_TNMTNO", mintPR_TNMTNO) : dicRow.Add("PR_TANTO", mlngPR_TANTO)
                                   dicRow.Add("PR_PGMID", mstrPR_PGMID) : dicRow.Add("PR_DATE", mintPR_DATE) : dicRow.Add("PR_TIME", mintPR_TIME)
                                   Return dicRow
                               End Function)
        End Function
#End Region

#Region "商品発注"
        Public Function FncSyohnH_Select_F1280MTA(ByVal dtbTable As DataTable) As Boolean
            Return pfc端末読込("SELECT TENPO, CD FROM SYOHNH WHERE KAISYA = :KAISYA AND TENPO = 0 AND CD" & mstrTANAKAN条件, dtbTable)
        End Function

        Public Sub SubSyohn配列_ClearSyohnH()
            gintMax = 0
            SubSyohn配列_RedimSyohnH(0)
        End Sub

        Public Sub SubSyohn配列_RedimSyohnH(ByVal intMax As Integer)
            ReDim mintKAISYA(intMax), mintTENPO(intMax), mlngCD(intMax), mintHKUBN(intMax), mintHATEN(intMax), mdecHALOT(intMax)
            ReDim mdecTZAIKO(intMax), mintZHADATE(intMax), mintHATDATE(intMax), mintSETDATE(intMax), mintHENDATE(intMax)
            ReDim mintKOSDATE(intMax), mintKOSTIME(intMax), mintTNMTNO(intMax), mstrPGMID(intMax)
        End Sub

        Public Function FncSyohnH_Insert配列() As Boolean
            Return pfc配列実行(pfcInsert文("SYOHNH", pfc発注行(0)), gintMax, AddressOf pfc発注行)
        End Function

        Public Function FncSyohnH_Update配列() As Boolean
            Return pfc配列実行(pfcUpdate文("SYOHNH", mbln有効, mdic発注列, "KOSDATE,KOSTIME,TNMTNO,PGMID", mstr商品キー), gintMax, AddressOf pfc発注行)
        End Function
#End Region

#Region "店舗別商品"
        Public Function FncSSyohn_Delete配列() As Boolean
            Return pfc配列実行("DELETE FROM SSYOHN WHERE " & mstr商品キー, gintMax, AddressOf pfcキー行)
        End Function

        '店舗 0 の商品を mintTENPO の店舗へ写す
        Public Function FncSSyohn_InsertSelect配列_Ten0() As Boolean
            Return pfc配列実行("INSERT INTO SSYOHN (KAISYA, TENPO, " & mstr商品列 & ") SELECT KAISYA, :TENPO, " & mstr商品列 &
                               " FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = 0 AND CD = :CD", gintMax, AddressOf pfcキー行)
        End Function
#End Region

    End Class

    Public Class cls商品掛率配列
        Inherits cls配列基底
        Public gintMaxH As Integer
        Public mbln有効(50) As Boolean

        Public mintKaisyaH() As Integer
        Public mintTenpoH() As Integer
        Public mlngMainH() As Long
        Public mlngSubH() As Long
        Public mstrNmH() As String
        Public mdecRituH() As Decimal
        Public mdecUkinH() As Decimal
        Public mdecUKinsH() As Decimal
        Public mintSetdateH() As Integer
        Public mintHendateH() As Integer
        Public mintKosdateH() As Integer
        Public mintKostimeH() As Integer
        Public mintTnmtnoH() As Integer
        Public mstrPgmidH() As String

        Private Shared ReadOnly mdic掛率列 As New Dictionary(Of Integer, String) From {{6, "UKIN"}, {7, "UKINS"}}
        Private Const mstr掛率列 As String = "MAIN, SUB, NM, RITU, UKIN, UKINS, SETDATE, HENDATE, KOSDATE, KOSTIME, TNMTNO, PGMID"
        Private Const mstr掛率キー As String = "KAISYA = :KAISYA AND TENPO = :TENPO AND MAIN = :MAIN AND SUB = :SUB"

        Private Function pfc掛率行(ByVal intI As Integer) As Dictionary(Of String, Object)
            Return New Dictionary(Of String, Object) From {
                {"KAISYA", mintKaisyaH(intI)}, {"TENPO", mintTenpoH(intI)}, {"MAIN", mlngMainH(intI)}, {"SUB", mlngSubH(intI)},
                {"NM", mstrNmH(intI)}, {"RITU", mdecRituH(intI)}, {"UKIN", mdecUkinH(intI)}, {"UKINS", mdecUKinsH(intI)},
                {"SETDATE", mintSetdateH(intI)}, {"HENDATE", mintHendateH(intI)}, {"KOSDATE", mintKosdateH(intI)},
                {"KOSTIME", mintKostimeH(intI)}, {"TNMTNO", mintTnmtnoH(intI)}, {"PGMID", mstrPgmidH(intI)}}
        End Function

        Public Sub SubSYRITU配列_Clear()
            gintMaxH = 0
            SubSYRITU配列_ReDim(0)
        End Sub

        Public Sub SubSYRITU配列_ReDim(ByVal intMax As Integer)
            ReDim mintKaisyaH(intMax), mintTenpoH(intMax), mlngMainH(intMax), mlngSubH(intMax), mstrNmH(intMax), mdecRituH(intMax)
            ReDim mdecUkinH(intMax), mdecUKinsH(intMax), mintSetdateH(intMax), mintHendateH(intMax), mintKosdateH(intMax)
            ReDim mintKostimeH(intMax), mintTnmtnoH(intMax), mstrPgmidH(intMax)
        End Sub

        Public Function FncSyritu_Select_F1280QFB(ByVal dtbTable As DataTable) As Boolean
            Return pfc端末読込("SELECT MAIN, SUB FROM SYRITU WHERE KAISYA = :KAISYA AND TENPO = 0 AND MAIN" & mstrTANAKAN条件, dtbTable)
        End Function

        Public Function FncSYRITU_Insert配列() As Boolean
            Return pfc配列実行(pfcInsert文("SYRITU", pfc掛率行(0)), gintMaxH, AddressOf pfc掛率行)
        End Function

        Public Function FncSYRITU_UpDate配列() As Boolean
            Return pfc配列実行(pfcUpdate文("SYRITU", mbln有効, mdic掛率列, "KOSDATE,KOSTIME,TNMTNO,PGMID", mstr掛率キー), gintMaxH, AddressOf pfc掛率行)
        End Function

        Public Function FncSSYRITU_Delete配列() As Boolean
            Return pfc配列実行("DELETE FROM SSYRITU WHERE " & mstr掛率キー, gintMaxH, AddressOf pfc掛率行)
        End Function

        '店舗 0 の掛率を mintTenpoH の店舗へ写す
        Public Function FncSSYRITU_InsertSelect配列() As Boolean
            Return pfc配列実行("INSERT INTO SSYRITU (KAISYA, TENPO, " & mstr掛率列 & ") SELECT KAISYA, :TENPO, " & mstr掛率列 &
                               " FROM SYRITU WHERE KAISYA = :KAISYA AND TENPO = 0 AND MAIN = :MAIN AND SUB = :SUB", gintMaxH, AddressOf pfc掛率行)
        End Function

    End Class

End Namespace
