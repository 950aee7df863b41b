' Imports product rate rows and product order headers from the loaded CSV data into the master
' tables, then sends them to each store. Each function follows the same pattern. It clears and
' resizes the array buffer on a shared object (gobjSyRitu for rates, gobjSyohn配列 for orders),
' copies the qualifying rows into it, sets the buffer's count, and calls one batch database
' method. It then clears the buffer again, whatever the outcome. The insert step must run before
' the update step: insert marks rows as handled so that update skips them, and update adds its
' count to the one insert left in the count label or counter. The send steps use the TOUROKU and
' mblnTaisyou flags to pick rows, and repeat the work once per row of gdtbTenpoS.
Imports cntFkeyPanel
Imports cntHaedPanel
Imports NnsTextBox
Imports ProductCsvImport.ModH1280QFB_Main
Imports clsCommDB
Imports Oracle.DataAccess.Client
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

#Region "商品掛率"

    ''' ************************************************************************************************
    ''' <summary>
    ''' 商品掛率追加
    ''' </summary>
    ''' ************************************************************************************************
    Private Function Fnc商品掛率_Insert() As Boolean

        Dim bln処理結果 As Boolean
        Dim i行 As Integer
        Dim intMax As Integer
        Dim drwWork As DataRow
        ' Starts at -1 and names the last filled buffer slot, so the number of queued rows is
        ' always intCntWork + 1. When gblnInsert is False, the counter stays at -1 and the label
        ' shows 0.
        Dim intCntWork As Integer = -1
        Dim lngMAIN As Long
        Dim intSUB As Integer

        bln処理結果 = True

        '変更されていないデータの件数でループ
        intMax = gdtbSyRituD.Rows.Count

        If gblnInsert Then
            With gobjSyRitu
                'マスターを全て削除
                .SubSYRITU配列_Clear()
                ' The buffer is sized to every row of gdtbSyRituD, because any of those rows may
                ' turn out to be new.
                .SubSYRITU配列_ReDim(intMax)
                intCntWork = -1

                For i行 = 0 To intMax - 1
                    drwWork = gdtbSyRituD.Rows(i行)

                    lngMAIN = drwWork.Item("MAIN")
                    intSUB = drwWork.Item("SUB")
                    ' Only keys the check reports as absent are inserted. Each such row gets
                    ' INSERT and TOUROKU set, so that Fnc商品掛率_UpDate skips it and Fnc商品掛率_送信 sends
                    ' it.
                    If FncSyrituC_Check(lngMAIN, intSUB) = False Then
                        drwWork.Item("INSERT") = True
                        drwWork.Item("TOUROKU") = True

                        intCntWork = intCntWork + 1
                        ' Store 0 is used here; the send step refills the same data with each real
                        ' store code.
                        subSyritu配列_Data_In_Set(0, drwWork, intCntWork)

                        Dim drwWorkC As DataRow
                        ' Records the new MAIN/SUB key in gdtbSyRituC next to the rows just
                        ' queued.
                        drwWorkC = gdtbSyRituC.NewRow
                        drwWorkC("MAIN") = lngMAIN
                        drwWorkC("SUB") = intSUB
                        gdtbSyRituC.Rows.Add(drwWorkC)
                    End If
                Next

                ' With nothing queued, the database call is skipped and the result stays True.
                If intCntWork > -1 Then
                    .gintMaxH = intCntWork + 1
                    If .FncSYRITU_Insert配列() = True Then
                    Else
                        'エラー：UPDATE
                        bln処理結果 = False
                    End If
                End If

            End With
        End If

        ' Runs even when gblnInsert is False, so the buffer is always left empty for the next
        ' step.
        With gobjSyRitu
            .SubSYRITU配列_Clear()
        End With
        ' Example: three new keys leave intCntWork at 2, so the label shows "3". Fnc商品掛率_UpDate
        ' later adds to this number.
        lblSyRitu_CO.Text = Format((intCntWork + 1), "#,##0")
        lblSyRitu_CO.Refresh()

        Return bln処理結果

    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' 商品掛率更新
    ''' </summary>
    ''' ************************************************************************************************
    Private Function Fnc商品掛率_UpDate() As Boolean

        Dim bln処理結果 As Boolean
        Dim i行 As Integer
        Dim intMax As Integer
        Dim drwWork As DataRow
        Dim intCntWork As Integer = -1
        Dim lngMAIN As Long
        Dim intSUB As Integer

        bln処理結果 = True

        '変更されていないデータの件数でループ
        intMax = gdtbSyRituD.Rows.Count

        With gobjSyRitu
            ' Resets flags 0 to 50 on the shared object and enables only 6 and 7 before the batch
            ' update. This happens even when gblnUpdate is False.
            For i行 = 0 To 50
                .mbln有効(i行) = False
            Next
            .mbln有効(6) = True
            .mbln有効(7) = True
        End With

        If gblnUpdate Then
            With gobjSyRitu
                'マスターを全て削除
                .SubSYRITU配列_Clear()
                .SubSYRITU配列_ReDim(intMax)
                intCntWork = -1

                ' Rows already flagged INSERT, including those queued by Fnc商品掛率_Insert in this
                ' run, are skipped. Only keys the check reports as existing are updated.
                For i行 = 0 To intMax - 1
                    drwWork = gdtbSyRituD.Rows(i行)
                    '登録済みのものは更新可
                    If CBool(drwWork.Item("INSERT")) = False Then

                        lngMAIN = drwWork.Item("MAIN")
                        intSUB = drwWork.Item("SUB")
                        ' Updated rows also get TOUROKU, so the send step includes them along with
                        ' the inserted ones.
                        If FncSyrituC_Check(lngMAIN, intSUB) Then
                            drwWork.Item("INSERT") = True
                            drwWork.Item("TOUROKU") = True

                            intCntWork = intCntWork + 1
                            subSyritu配列_Data_In_Set(0, drwWork, intCntWork)

                        End If
                    End If
                Next

                If intCntWork > -1 Then
                    .gintMaxH = intCntWork + 1
                    If .FncSYRITU_UpDate配列() = True Then
                    Else
                        'エラー：UPDATE
                        bln処理結果 = False
                    End If
                End If

            End With
        End If

        With gobjSyRitu
            .SubSYRITU配列_Clear()
        End With

        ' Adds this step's count to the number Fnc商品掛率_Insert wrote. For example, "3" on the label
        ' plus 2 updates gives "5".
        lblSyRitu_CO.Text = Format((CType(lblSyRitu_CO.Text, Integer) + intCntWork + 1), "#,##0")
        lblSyRitu_CO.Refresh()

        Return bln処理結果

    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' 商品掛率を送信
    ''' </summary>
    ''' ************************************************************************************************
    Private Function Fnc商品掛率_送信() As Boolean

        Dim bln処理結果 As Boolean
        Dim intCntWork As Integer
        Dim i行 As Integer
        Dim i店舗 As Integer
        Dim intMax As Integer
        Dim drwWork As DataRow
        Dim drwWorkT As DataRow
        Dim intTENPO As Integer

        bln処理結果 = True

        intMax = gdtbSyRituD.Rows.Count

        ' The buffer is rebuilt once per store because each slot carries the store code. The rate
        ' rows themselves are the same for every store.
        For i店舗 = 0 To gdtbTenpoS.Rows.Count - 1

            drwWorkT = gdtbTenpoS.Rows(i店舗)
            intTENPO = drwWorkT("CD")

            With gobjSyRitu
                'マスターを削除
                .SubSYRITU配列_Clear()
                .SubSYRITU配列_ReDim(intMax)

                intCntWork = -1
                For i行 = 0 To intMax - 1

                    drwWork = gdtbSyRituD.Rows(i行)

                    ' Only rows marked TOUROKU by the insert or update step in this pass are sent.
                    If drwWork.Item("TOUROKU") Then
                        '配列への格納
                        intCntWork = intCntWork + 1
                        subSyritu配列_Data_In_Set(intTENPO, drwWork, intCntWork)
                    End If

                Next

                If intCntWork > -1 Then
                    .gintMaxH = intCntWork + 1
                    ' For each store, the delete runs before the insert-select. If either fails,
                    ' the loop stops, and stores already handled keep their new data.
                    If .FncSSYRITU_Delete配列() Then

                        If .FncSSYRITU_InsertSelect配列() Then
                        Else
                            bln処理結果 = False : Exit For
                        End If

                    Else
                        bln処理結果 = False : Exit For
                    End If
                End If

            End With
        Next

        With gobjSyRitu
            .SubSYRITU配列_Clear()
        End With

        Return bln処理結果

    End Function

#End Region

#Region "商品発注"

    ''' ************************************************************************************************
    ''' <summary>
    ''' 商品発注登録処理
    ''' </summary>
    ''' ************************************************************************************************
    Private Function Fnc商品発注_Insert() As Boolean

        Dim bln処理結果 As Boolean
        Dim ires As Integer
        Dim i行 As Integer

        Dim intMax As Integer
        Dim intCntWork As Integer
        Dim drwWork As DataRow

        Dim intTENPO As Integer
        Dim lngCD As Long

        bln処理結果 = True

        '-------------------------

        intMax = CType(lblRead_Co.Text, Integer)

        ' The shared order-header counter is reset here only. Fnc商品発注_Update keeps adding to it,
        ' so the label shows the total of both steps.
        gintSyohnH_Co = 0

        If gblnInsert Then
            gobjSyohn配列.SubSyohn配列_ClearSyohnH()
            ' The buffer is sized by gintYukouMax rather than by the number of read lines.
            gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)
            intCntWork = -1

            ' gudtSYOHN is indexed from 1 to the read count taken from lblRead_Co. Lines with a
            ' nonzero mintERR are never inserted, updated or sent.
            For i行 = 1 To intMax
                With gudtSYOHN(i行)
                    If .mintERR = 0 Then

                        ' Order headers are always checked and written with store 0.
                        intTENPO = 0
                        lngCD = .mlngCD

                        ' Only codes the check reports as absent are inserted. mblnSyohnHInsert is
                        ' set so that the update step skips them, and the code is added to
                        ' gdtbSyohnH with store 0.
                        If FncSyhonH_Check(intTENPO, lngCD) = False Then

                            intCntWork = intCntWork + 1
                            subSyohnH配列_Data_In_set(intTENPO, i行, intCntWork)

                            .mblnSyohnHInsert = True
                            gintSyohnH_Co = gintSyohnH_Co + 1

                            Dim drwWorkH As DataRow
                            drwWorkH = gdtbSyohnH.NewRow
                            drwWorkH("TENPO") = 0
                            drwWorkH("CD") = lngCD
                            gdtbSyohnH.Rows.Add(drwWorkH)

                        End If
                    End If
                End With
            Next

            With gobjSyohn配列
                If intCntWork > -1 Then
                    .gintMax = intCntWork + 1
                    If .FncSyohnH_Insert配列() = True Then
                    Else
                        'エラー：UPDATE
                        bln処理結果 = False
                    End If
                End If
            End With

            ' The order count label is only refreshed when gblnInsert is True.
            OrderCountLabel.Text = Format(gintSyohnH_Co, "#,##0")
            OrderCountLabel.Refresh()
        End If

        ' Clears the header buffer whether or not an insert ran.
        gobjSyohn配列.SubSyohn配列_ClearSyohnH()

        Return bln処理結果

    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' 商品発注変更処理
    ''' </summary>
    ''' ************************************************************************************************
    Private Function Fnc商品発注_Update() As Boolean

        Dim bln処理結果 As Boolean
        Dim ires As Integer
        Dim i行 As Integer
        Dim intMax As Integer
        Dim intCntWork As Integer
        Dim drwWork As DataRow

        Dim intTENPO As Integer
        Dim lngCD As Long

        bln処理結果 = True

        '-------------------------

        intMax = CType(lblRead_Co.Text, Integer)

        With gobjSyohn配列
            ' Resets flags 0 to 130 on the order object and enables only flag 6 before the batch
            ' update.
            For i行 = 0 To 130
                .mbln有効(i行) = False
            Next
            .mbln有効(6) = True
        End With

        If gblnUpdate Then
            gobjSyohn配列.SubSyohn配列_ClearSyohnH()
            gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)
            intCntWork = -1

            For i行 = 1 To intMax
                With gudtSYOHN(i行)
                    If .mintERR = 0 Then
                        ' Skips lines just inserted by Fnc商品発注_Insert. Only codes the check finds
                        ' as existing are updated.
                        If .mblnSyohnHInsert = False Then

                            intTENPO = 0
                            lngCD = .mlngCD

                            If FncSyhonH_Check(intTENPO, lngCD) Then

                                intCntWork = intCntWork + 1
                                ' Continues the count begun by Fnc商品発注_Insert. For example, 4
                                ' inserts and 2 updates show "6".
                                gintSyohnH_Co = gintSyohnH_Co + 1

                                subSyohnH配列_Data_In_set(intTENPO, i行, intCntWork)
                            End If

                        End If
                    End If
                End With
            Next

            With gobjSyohn配列
                If intCntWork > -1 Then
                    .gintMax = intCntWork + 1
                    If .FncSyohnH_Update配列() = True Then
                    Else
                        'エラー：UPDATE
                        bln処理結果 = False
                    End If
                End If
            End With

            OrderCountLabel.Text = Format(gintSyohnH_Co, "#,##0")
            OrderCountLabel.Refresh()
        End If

        gobjSyohn配列.SubSyohn配列_ClearSyohnH()

        Return bln処理結果

    End Function

    ''' ************************************************************************************************
    ''' <summary>
    ''' 商品発注送信処理
    ''' </summary>
    ''' ************************************************************************************************
    Private Function Fnc送信商品_処理() As Boolean

        Dim bln処理結果 As Boolean
        Dim intMax As Integer
        Dim intCntWork As Integer
        Dim i行 As Integer
        Dim i店舗 As Integer

        Dim drwWorkT As DataRow
        Dim intTENPO As Integer

        bln処理結果 = True

        '-------------------------
        intMax = CType(lblRead_Co.Text, Integer)

        ' Repeats the delete and insert-select for each store in gdtbTenpoS, with the store code
        ' written into every buffer slot.
        For i店舗 = 0 To gdtbTenpoS.Rows.Count - 1

            drwWorkT = gdtbTenpoS.Rows(i店舗)
            intTENPO = drwWorkT("CD")

            With gobjSyohn配列
                'マスターを全て削除
                .SubSyohn配列_Clear()
                ' Uses the general order buffer (SubSyohn配列_Clear/ReDim), not the header buffer
                ' used by the insert and update steps.
                .SubSyohn配列_ReDim(gintYukouMax)

                intCntWork = -1
                For i行 = 1 To intMax
                    With gudtSYOHN(i行)
                        If .mintERR = 0 Then
                            ' Lines are chosen by mblnTaisyou, which is set outside these
                            ' functions, rather than by the header insert or update flags.
                            If .mblnTaisyou = True Then

                                '配列への格納
                                intCntWork = intCntWork + 1
                                subSyohn配列_Data_In_set_SSYOHN(intTENPO, i行, intCntWork)
                            End If
                        End If
                    End With
                Next

                If intCntWork > -1 Then
                    .gintMax = intCntWork + 1
                    ' A failed delete or insert-select ends the loop at once, and stores already
                    ' done are left as sent.
                    If .FncSSyohn_Delete配列() Then
                        If .FncSSyohn_InsertSelect配列_Ten0() Then
                        Else
                            bln処理結果 = False : Exit For
                        End If
                    Else
                        bln処理結果 = False : Exit For
                    End If
                End If

            End With

        Next

        With gobjSyohn配列
            .SubSyohn配列_Clear()

        End With

        Return bln処理結果

    End Function

#End Region

#Region "ファイル"

#End Region

#Region "部門"

    ''' <summary>
    ''' Sets fixed values into the shared tax globals gintTaxBumon and gintTaxUKubn. The values are
    ''' the same for every call, whatever line number is passed.
    ''' </summary>
    Private Sub SubBumonTaxkubn_Get_Insert(ByVal intLine As Integer)

        '課税区分V3用埋め込み
        gintTaxBumon = 1
        gintTaxUKubn = 0

    End Sub

#End Region

End Class
