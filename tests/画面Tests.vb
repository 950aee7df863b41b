'******************************************************************************
' 画面の仕事ごとのテスト (画面を表示し、キーを押して結果を読む)
'******************************************************************************
<Collection("画面")>
Public Class 画面Tests

    ''' <summary>
    ''' Fifteen columns, the eleventh empty; the data rows below follow the same layout.
    ''' </summary>
    Private Const mstr見出し As String = "商品,品番,商品名,カナ,カラー,単位,入数,発注単位,定価,部門,,原価,売価,売価2,売価3"

    ''' <summary>
    ''' Valid row: 13-digit 商品, 売価 480 and 部門 1, which exists in the base data.
    ''' </summary>
    Private Const mstr良 As String = "4901000000011,A-100,商品１,ｼｮｳﾋﾝ1,赤,1,12,6,300,1,,150,480,270,260"
    Private Const mstr不正 As String = "ABC,A-300,不正,ﾌｾｲ,白,1,6,6,100,1,,50,90,85,80"

    <Fact>
    Public Sub 起動_担当者とマスターと仕入先一覧()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        ' The settings file gives 担当者 "1", so the header shows 山田; the two 店舗 and single 部門 and
        ' 仕入先 come from the base rows.
        Assert.Equal("山田", Fncヘッダー(frm)(9))
        Assert.Equal(2, gdtbTenpo.Rows.Count)
        Assert.Equal(1, gdtbBumon.Rows.Count)
        Assert.Equal(1, Fnc項目(Of ComboBox)(frm, "CboSIIRE").Items.Count)
        psb画面終了(frm)
        '最初の表読込 (部門) の失敗は記録だけで、画面は開く
        frm = Fnc画面開始("DROP TABLE BUMON;")
        Assert.Equal(0, gdtbBumon.Rows.Count)
        Assert.Equal("山田", Fncヘッダー(frm)(9))
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub F11検索_件数表示と列不足()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        Dim strFile As String = FncCSV(mstr見出し, "1,A,名,ｶﾅ,赤,1,1,1,1,1,,1,1,1,1", "2,A,名,ｶﾅ,赤,1,1,1,1,1,,1,1,1,1")
        psb応答(Fncファイル(strFile))
        psbキー(frm, Keys.F11)
        Assert.Equal(strFile, Fnc文字(frm, "txtCSV_File"))
        ' F11 counts only the data lines after the header: two lines give "2".
        Assert.Equal("2", Fnc文字(frm, "lblRead_Co"))

        psbキー(frm, Keys.F3)
        psb応答(Fncファイル(FncCSV(mstr見出し, "1,A,名")))
        psbキー(frm, Keys.F11)
        ' No response is queued for this message box, so the timer closes it and its text ends up
        ' last in mlstMsg.
        Assert.Contains("カラムが : 3 カラムしかありません。", mlstMsg.Last)
        Assert.Equal("", Fnc文字(frm, "lblRead_Co"))
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub F10読込_正常件数とエラー件数とエラー内容()
        '部門を 10 列目で マスターチェック有りにする
        Dim frm As ProductCsvImportForm = Fnc画面開始(str定義置換:={"部門,0000,000,00000,001,0001,0004", "部門,0001,010,00001,001,0001,0004"})
        psb読込(frm, mstr見出し, mstr良, mstr不正,
                "0,A,零,ｾﾞﾛ,白,1,6,6,100,1,,50,90,85,80",
                "4901000000028,A,あいうえおかきくけこさしすせそたちつてとなにぬねのは,ｶﾅ,白,1,6,6,100,1,,50,90,85,80",
                "4901000000035,A,部門無,ﾌﾞﾓﾝ,白,1,6,6,100,99,,50,90,85,80",
                "4901000000042,A,重複,ｼﾞｭｳﾌｸ,白,1,6,6,100,1,,50,90,85,80",
                "4901000000042,A,重複,ｼﾞｭｳﾌｸ,白,1,6,6,100,1,,50,90,85,80")
        Assert.Equal("2", Fnc文字(frm, "OkCountLabel"))
        Assert.Equal("5", Fnc文字(frm, "NgCountLabel"))
        Assert.EndsWith(",商品(N)", gudtSYOHN(2).mstrErr)
        Assert.EndsWith(",商品(Z)", gudtSYOHN(3).mstrErr)
        Assert.EndsWith(",商品名漢字(B)", gudtSYOHN(4).mstrErr)
        Assert.EndsWith(",部門(99)", gudtSYOHN(5).mstrErr)
        Assert.EndsWith(",(重複:7)", gudtSYOHN(6).mstrErr)
        Assert.Equal(0, gudtSYOHN(7).mintERR)
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub F12実行_商品発注掛率と全店送信()
        '仕入先 1002 の商品は DB が断る
        Dim frm As ProductCsvImportForm = Fnc画面開始("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM) VALUES (1, 0, 4901000000011, '旧名');" &
            "CREATE TRIGGER 取引停止 BEFORE INSERT ON SYOHN WHEN NEW.SIIRE = 1002 BEGIN SELECT RAISE(ABORT, '取引停止'); END;")
        Dim strCSV() As String = {mstr見出し, mstr良,
                "4901000000028,A-200,商品２,ｼｮｳﾋﾝ2,青,1,24,12,500,1,,250,480,460,450",
                "4901000000035,A-300,商品３,ｼｮｳﾋﾝ3,白,1,6,6,100,1,,50,90,85,80"}
        psb読込(frm, strCSV)
        '仕入先なし、新規・変更なし
        psbキー(frm, Keys.F12)
        Assert.Equal("仕入先が設定されていません。", mlstMsg.Last)
        Fnc項目(Of CheckBox)(frm, "chkNEW").Checked = False
        Fnc項目(Of CheckBox)(frm, "chkUPDATE").Checked = False
        ' With both 新規 and 変更 unchecked, this label is expected to be hidden.
        Assert.False(Fnc項目(Of Label)(frm, "lblTouroku_i").Visible)
        Fnc項目(Of TextBox)(frm, "txtSiire").Text = "1001"
        psbキー(frm, Keys.F12)
        Assert.Equal("データーの変更条件（新規・変更）が設定されていません。", mlstMsg.Last)

        Dim strCount As String = ""
        Fnc項目(Of CheckBox)(frm, "chkNEW").Checked = True
        Fnc項目(Of CheckBox)(frm, "chkUPDATE").Checked = True
        '途中で失敗した実行は取り消され、読み直した次の実行は書ける
        Fnc項目(Of TextBox)(frm, "txtSiire").Text = "1002"
        psbキー(frm, Keys.F12)
        Assert.Equal("実行中にエラーが発生しました。", mlstMsg.Last)
        psbキー(frm, Keys.F3)
        psb読込(frm, strCSV)
        Fnc項目(Of TextBox)(frm, "txtSiire").Text = "1001"
        ' Returns False for every other message box, so those are closed and recorded while this
        ' response waits for the completion message.
        psb応答(Function(f)
                  If Fncメッセージ(f) <> "実行処理を終了しました。" Then Return False
                  ' Reads the counters while the completion message is still open.
                  strCount = String.Join(" ", {"lblSyori_Co", "lblTouroku_ICo", "lblTouroku_UCo", "OrderCountLabel", "lblSyRitu_CO"}.Select(Function(n) Fnc文字(frm, n)))
                  f.Close()
                  Return True
              End Function)
        psbキー(frm, Keys.F12)
        ' 3 processed, 2 inserted, 1 updated, 3 ordered, 9 掛率 rows.
        Assert.Equal("3 2 1 3 9", strCount)
        Assert.Equal("商品１", FncSQL("SELECT NM FROM SYOHN WHERE TENPO = 0 AND CD = 4901000000011"))
        Assert.Equal(1001L, FncSQL("SELECT SIIRE FROM SYOHN WHERE CD = 4901000000028"))
        '売価(税込) は 税抜 480 から 10% で
        Assert.Equal(528D, CDec(FncSQL("SELECT UKINS FROM SYOHN WHERE CD = 4901000000028")))
        ' SSYOHN and SSYRITU hold one row per 店舗 (2 of them): 3 × 2 = 6 and 9 × 2 = 18; the last
        ' number is COUNT(DISTINCT TENPO) appended by Concat.
        Assert.Equal("3 3 9 6 18 2", String.Join(" ", {"SYOHN", "SYOHNH", "SYRITU", "SSYOHN", "SSYRITU"}.Select(Function(t) FncSQL("SELECT COUNT(*) FROM " & t)).Concat({FncSQL("SELECT COUNT(DISTINCT TENPO) FROM SSYOHN")})))
        Assert.Equal("1 1 2", FncSQL("SELECT GROUP_CONCAT(PR_MODE, ' ') FROM (SELECT PR_MODE FROM SYOHNPR ORDER BY PR_MODE)"))
        ' The updated code gets mode 2 and the two new codes mode 1, matching "1 1 2" above.
        Assert.Equal(2L, FncSQL("SELECT PR_MODE FROM SYOHNPR WHERE CD = 4901000000011"))
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub F8エラーCSV_F3中止_F1終了で前回フォルダー保存()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        psb読込(frm, mstr見出し, mstr良, mstr不正)
        Dim strDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strDir)
        psb応答(Fncファイル(Path.Combine(strDir, "err.csv")))
        psbキー(frm, Keys.F8)
        Dim strLine() As String = File.ReadAllLines(Path.Combine(strDir, "err.csv"))
        Assert.Equal("商品ＣＳＶ取込Ｂ処理(H1280QFB)", strLine(0))
        Assert.StartsWith("ライン,商品,商品名称,,エラー内容", strLine(2))
        ' Only the bad line is written: title, a second line, the header at index 2, then one row,
        ' so the good row is left out.
        Assert.Equal("2,0,不正, ,商品(N),", strLine(3))
        Assert.Equal(4, strLine.Length)

        psbキー(frm, Keys.F3)
        Assert.Equal("", Fnc文字(frm, "lblRead_Co"))
        psbキー(frm, Keys.F1)
        ' F1 closes and disposes the screen, then the settings file holds the folder of err.csv
        ' and 担当者 padded to five digits.
        Assert.True(frm.IsDisposed)
        Assert.Equal(strDir, Fnc設定("XmlCSV_WRITE_PATHLast"))
        Assert.Equal("00001", Fnc設定("Xml担当者"))
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub F5F6F7エラー一覧表_プレビュー印刷PDF()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        psb読込(frm, mstr見出し, mstr良, mstr不正)
        'F5 : プレビュー
        Dim intPage As Integer
        Dim strRow() As String = Nothing
        psb応答(Function(f)
                  Dim rpt As mFrmRptPrint = TryCast(f, mFrmRptPrint)
                  ' Returns False while the report has no page yet, so the response stays queued
                  ' and is tried again on each tick.
                  If rpt Is Nothing OrElse rpt.mintPage = 0 Then Return False
                  intPage = rpt.mintPage
                  strRow = rpt.mlstLine.Last
                  rpt.Close()
                  Return True
              End Function)
        psbキー(frm, Keys.F5)
        Assert.Equal(1, intPage)
        Assert.Equal({"2", "0", "不正", " ,商品(N)"}, strRow)
        'F6 : 既定のプリンター (cups-pdf) へ
        Dim intJob As Integer = Fnc印刷済()
        psbキー(frm, Keys.F6)
        Dim dtmEnd As Date = Now.AddSeconds(20)
        Do While Fnc印刷済() = intJob AndAlso Now < dtmEnd
            Threading.Thread.Sleep(500)
        Loop
        Assert.Equal(intJob + 1, Fnc印刷済())
        'F7 : PDF
        Dim strPDF As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")
        psb応答(Fncファイル(strPDF))
        psbキー(frm, Keys.F7)
        ' pdftotext with "-" writes the extracted text to standard output, which is read to the
        ' end.
        Dim strText As String = Process.Start(New ProcessStartInfo("pdftotext", strPDF & " -") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd
        Assert.Contains("エラー一覧表", strText)
        Assert.Contains("商品(N)", strText)
        psb画面終了(frm)
    End Sub

    Private Function Fnc印刷済() As Integer
        Dim prc As Process = Process.Start(New ProcessStartInfo("lpstat", "-W completed -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' One output line per completed job; empty lines are dropped.
        Return prc.StandardOutput.ReadToEnd.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    <Fact>
    Public Sub F9定義確認_ShiftF9定義変更は次の起動で読まれる()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        Dim strCaption As String = ""
        psb応答(Function(f)
                  If Not TypeOf f Is FrmH1280QFB_変更 Then Return False
                  strCaption = CStr(Fnc定義行(f, "Xml漢字").Cells(1).Value)
                  f.Close()
                  Return True
              End Function)
        psbキー(frm, Keys.F9)
        ' Trimmed because the caption cell may carry padding.
        Assert.Equal("商品名漢字", Trim(strCaption))

        psb応答(Function(f)
                  If Not TypeOf f Is FrmH1280QFB_変更 Then Return False
                  ' Column 7 of the Xml漢字 row is set to "0005" before 保存 writes the definition
                  ' file.
                  Fnc定義行(f, "Xml漢字").Cells(7).Value = "0005"
                  f.Controls.OfType(Of Button).First(Function(b) b.Text = "保存").PerformClick()
                  Return True
              End Function)
        psbキー(frm, Keys.F9, True)
        psb画面終了(frm)

        ' bln定義残す keeps the file saved above, so the new screen loads 5 for that item.
        frm = Fnc画面開始(bln定義残す:=True)
        Assert.Equal(5, gudt項目Data(5).intByte)
        psb画面終了(frm)
    End Sub

    Private Function Fnc定義行(ByVal f As Form, ByVal strName As String) As DataGridViewRow
        ' Matches the first grid's row by its first cell; First throws when no row has that name.
        Return f.Controls.OfType(Of DataGridView).First.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strName)
    End Function

    <Fact>
    Public Sub ShiftF5設定_フォルダーを保存()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        psb応答(Function(f)
                  If Not TypeOf f Is FrmH1280QFB_設定 Then Return False
                  ' The last TextBox in Controls order receives the folder.
                  f.Controls.OfType(Of TextBox).Last.Text = "/tmp/H1280QFB_PDF"
                  f.Controls.OfType(Of Button).First(Function(b) b.Text = "保存").PerformClick()
                  Return True
              End Function)
        psbキー(frm, Keys.F5, True)
        ' The setting is checked only after F1 has closed the screen.
        psbキー(frm, Keys.F1)
        Assert.Equal("/tmp/H1280QFB_PDF", Fnc設定("XmlPDF_PATH"))
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub ShiftF1担当者変更_パスワード違いは断る()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        ' First pass: search picks 佐藤, the wrong password "1" is refused, and that message is
        ' recorded; second pass: 佐藤 again with "1234" succeeds. mlstMsg must therefore hold
        ' exactly the one refusal.
        psb応答(Fnc検索選択(2), Fncパスワード("1"), Fnc検索選択(2), Fncパスワード("1234"))
        psbキー(frm, Keys.F1, True)
        Assert.Equal({"パスワードが違います。担当者入力できません"}, mlstMsg)
        Assert.Equal("佐藤", Fncヘッダー(frm)(9))
        psbキー(frm, Keys.F1)
        Assert.Equal("00002", Fnc設定("Xml担当者"))
        psb画面終了(frm)
    End Sub

    <Fact>
    Public Sub 仕入先入力_離れると名称_Homeで検索()
        Dim frm As ProductCsvImportForm = Fnc画面開始()
        Dim txtSiire As TextBox = Fnc項目(Of TextBox)(frm, "txtSiire")
        txtSiire.Text = "1001"
        ' The LostFocus handler is called directly instead of moving focus.
        Fnc呼出(frm, "txtSiire_LostFocus", txtSiire, EventArgs.Empty)
        Assert.Equal("東京食品", Fnc文字(frm, "lblSiireNM"))

        txtSiire.Text = "0"
        ' Clearing the name first lets the check below prove that the search path filled it again.
        Fnc項目(Of Label)(frm, "lblSiireNM").Text = ""
        frm.ActiveControl = txtSiire
        psb応答(Fnc検索選択(1001))
        ' Home with txtSiire active opens the master search, and the queued response picks 1001
        ' there.
        psbキー(frm, Keys.Home)
        Assert.Equal("1001", txtSiire.Text)
        Assert.Equal("東京食品", Fnc文字(frm, "lblSiireNM"))
        Assert.Equal("仕入先 : ", Fnc文字(frm, "lblSIIRE"))
        psb画面終了(frm)
    End Sub

End Class
