Imports System.Reflection
Imports System.Text
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

'******************************************************************************
' テスト共通 : 一時 DB と初期設定で画面を開き、キーを押し、モーダル画面に応答する
'******************************************************************************
Public Module 画面Helper

    ''' <summary>
    ''' Folder of the running test binaries; the INI files and the schema script H1280QFB_schema.sql
    ''' are looked up under it.
    ''' </summary>
    Public ReadOnly gstrAPP As String = Application.StartupPath
    ''' <summary>
    ''' Screen definition file; Fnc画面開始 deletes it before each start unless bln定義残す is True, and
    ''' rewrites it when definition replacements are given.
    ''' </summary>
    Public ReadOnly gstr定義File As String = Path.Combine(gstrAPP, "INI", "H1280QFB_商品CSV取込.xml")
    Public ReadOnly gstr設定File As String = Path.Combine(gstrAPP, "INI", "初期設定.xml")
    ''' <summary>
    ''' Database file of the current test; FncSQL opens it and the settings file points the form at
    ''' it, so the test SQL and the screen work on the same data.
    ''' </summary>
    Public gstrDB As String
    ''' <summary>
    ''' Filled by mtmr_Tick with the text of each message box that it closed because no queued
    ''' response took it; cleared at every start, so tests read it with Last or compare the whole
    ''' list.
    ''' </summary>
    Public mlstMsg As New List(Of String)                              '閉じた MsgBox の文言
    ''' <summary>
    ''' Responses for modal forms, tried strictly in order: only the head is offered to the topmost
    ''' modal form, and it is removed only when it returns True.
    ''' </summary>
    Private mqueAct As New Queue(Of Func(Of Form, Boolean))
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread even while a modal dialog runs its own message loop,
    ''' which lets queued responses reach dialogs opened inside a synchronous key handler.
    ''' </summary>
    Private WithEvents mtmr As Timer
    ''' <summary>
    ''' Includes NonPublic so Fnc呼出 and Fncメッセージ can reach the form's private handlers and fields.
    ''' </summary>
    Private Const mB As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    '会社 1 : 店舗 2、部門 1 (税 1)、担当者 1 (パスワード無) と 2 (1234)、仕入先 1001、履歴有、消費税自動
    Private Const mstr基本行 As String =
        "INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '支店');" &
        "INSERT INTO BUMON VALUES (1, 1, '食品', 0, 0, 1, 1);" &
        "INSERT INTO TANTO VALUES (1, 1, '山田', 0, 9), (1, 2, '佐藤', 1234, 1);" &
        "INSERT INTO SIIRE VALUES (1, 1001, '東京食品');" &
        "INSERT INTO SNAME VALUES (1, 999, 32, '履歴', 1, 0), (1, 999, 227, '税', 1, 1);" &
        "INSERT INTO SYSTM VALUES (1, 0);" &
        "INSERT INTO TAXMF VALUES (1, 1, 8, 20191001, 10);"

    ''' <summary>DB・初期設定を作り (定義置換があれば既定の画面定義を置き換えて) 画面を表示する</summary>
    Public Function Fnc画面開始(Optional ByVal strSQL As String = "", Optional ByVal bln定義残す As Boolean = False,
                                 Optional ByVal str定義置換() As String = Nothing) As ProductCsvImportForm
        ' A new GUID-named file for each start keeps each test's data apart from earlier tests.
        gstrDB = Path.Combine(Path.GetTempPath(), "H1280QFB_" & Guid.NewGuid.ToString("N") & ".db")
        ' Schema, base rows and the caller's SQL run as one batch in that order, so the caller's
        ' SQL can override the base data, for example DROP TABLE BUMON after BUMON has been
        ' filled.
        FncSQL(File.ReadAllText(Path.Combine(gstrAPP, "H1280QFB_schema.sql")) & mstr基本行 & strSQL)

        ' Held as ValueType so the structure is boxed once and every FieldInfo.SetValue below
        ' changes that one boxed copy, which is then serialized; a plain structure variable would
        ' be copied on each SetValue.
        Dim udt設定 As ValueType = New clsCommDB.初期設定Data
        For Each fld As FieldInfo In udt設定.GetType.GetFields
            ' Every field whose name matches the Like pattern *PATH* becomes empty and every other
            ' field becomes "1", so for example the 担当者 setting starts as "1" (山田).
            fld.SetValue(udt設定, If(fld.Name Like "*PATH*", "", "1"))
        Next
        ' Set after the loop so the connection string overrides the "1" given to every non-PATH
        ' field.
        udt設定.GetType.GetField("Xmlオラクル").SetValue(udt設定, "Data Source=" & gstrDB)
        Directory.CreateDirectory(Path.GetDirectoryName(gstr設定File))
        ' FileMode.Create truncates the previous test's settings file.
        Using objStream As New FileStream(gstr設定File, FileMode.Create)
            Call New XmlSerializer(GetType(clsCommDB.初期設定Data)).Serialize(objStream, udt設定)
        End Using

        If Not bln定義残す Then File.Delete(gstr定義File)
        If str定義置換 IsNot Nothing Then
            ' Never shown; it exists only to run subXML_NoFile, which writes the default
            ' definition to gstr定義File so the replacements below have text to work on.
            Dim frmWk As New ProductCsvImportForm With {.mstrXml画面定義_File = gstr定義File}
            Fnc呼出(frmWk, "subXML_NoFile")
            Dim strXml As String = File.ReadAllText(gstr定義File, frmWk.Shift_JIS)
            ' str定義置換 is read as (old, new) pairs, so it must hold an even number of strings; each
            ' pair replaces every occurrence of its old text.
            For intI As Integer = 0 To str定義置換.Length - 1 Step 2
                strXml = strXml.Replace(str定義置換(intI), str定義置換(intI + 1))
            Next
            ' Written back with the same Shift_JIS encoding it was read with.
            File.WriteAllText(gstr定義File, strXml, frmWk.Shift_JIS)
        End If

        '前の画面の FormClosed が Nothing にした共通オブジェクトと、列を持ったテーブルを作り直す
        For Each fld As FieldInfo In GetType(ModH1280QFB_Main).GetFields(BindingFlags.Static Or BindingFlags.Public)
            ' Replaces with new default instances every public static field of ModH1280QFB_Main
            ' whose type is DataTable or comes from the common DB assembly; these types need a
            ' parameterless constructor.
            If fld.FieldType Is GetType(DataTable) OrElse fld.FieldType.Assembly Is GetType(clsCommDB.cls共通DB).Assembly Then
                fld.SetValue(Nothing, Activator.CreateInstance(fld.FieldType))
            End If
        Next

        mlstMsg.Clear()
        mqueAct.Clear()
        ' Each start makes a new timer; psb画面終了 stops it.
        mtmr = New Timer With {.Interval = 100}
        mtmr.Start()
        Dim frm As New ProductCsvImportForm
        frm.Show()
        ' Lets the form finish showing before the test starts pressing keys.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' The IsDisposed check lets tests end after F1 has already closed the screen; DoEvents lets
    ''' the closing run before the timer stops.
    ''' </summary>
    Public Sub psb画面終了(ByVal frm As Form)
        If Not frm.IsDisposed Then frm.Close()
        Application.DoEvents()
        mtmr.Stop()
    End Sub

    ''' <summary>
    ''' Opens a new connection per call and returns the first column of the first row, or Nothing
    ''' when there is none; used both for setup batches and for single-value checks such as
    ''' COUNT(*).
    ''' </summary>
    Public Function FncSQL(ByVal strSQL As String) As Object
        Using cnn As New OracleConnection("Data Source=" & gstrDB)
            cnn.Open()
            Using cmd As New OracleCommand(strSQL, cnn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function Fnc呼出(ByVal obj As Object, ByVal strName As String, ByVal ParamArray objArg() As Object) As Object
        ' Looks the method up by name only, so a missing name gives Nothing and a failing Invoke.
        Return obj.GetType.GetMethod(strName, mB).Invoke(obj, objArg)
    End Function

    Public Function Fnc項目(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        ' Searches child controls at every depth and takes the first match; no match throws, and
        ' so does a control of another type.
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    Public Function Fnc文字(ByVal frm As Form, ByVal strName As String) As String
        Return frm.Controls.Find(strName, True)(0).Text
    End Function

    Public Function Fncヘッダー(ByVal frm As Form) As String()
        ' Returns the panel's own array, not a copy; the tests read index 9 as the current 担当者
        ' name.
        Return Fnc項目(Of cntHaedPanel.cntHeadPanel)(frm, "CntHP").mcntHP_NAME
    End Function

    ''' <summary>画面の KeyDown にキーを渡す (Shift 付きは Shift を押して離す)</summary>
    Public Sub psbキー(ByVal frm As Form, ByVal key As Keys, Optional ByVal blnShift As Boolean = False)
        If blnShift Then Fnc呼出(frm, "FrmH1280QFB_KeyDown", frm, New KeyEventArgs(Keys.ShiftKey))
        Fnc呼出(frm, "FrmH1280QFB_KeyDown", frm, New KeyEventArgs(key))
        If blnShift Then Fnc呼出(frm, "FrmH1280QFB_KeyUp", frm, New KeyEventArgs(Keys.ShiftKey))
        Application.DoEvents()
    End Sub

    Public Function FncCSV(ByVal ParamArray strLine() As String) As String
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "H1280QFB_" & Guid.NewGuid.ToString("N") & ".csv")
        ' WriteAllLines ends every line with a newline, including the last.
        File.WriteAllLines(strFile, strLine, Encoding.Default)
        Return strFile
    End Function

    ''' <summary>F11 でファイルを選び、F10 で読む</summary>
    Public Sub psb読込(ByVal frm As Form, ByVal ParamArray strLine() As String)
        ' The response must be queued before F11, because F11 opens the file dialog modally and
        ' does not return until the timer has filled it in; F10 then reads the chosen file.
        psb応答(Fncファイル(FncCSV(strLine)))
        psbキー(frm, Keys.F11)
        psbキー(frm, Keys.F10)
    End Sub

    Public Sub psb応答(ByVal ParamArray fncAct() As Func(Of Form, Boolean))
        For Each fnc As Func(Of Form, Boolean) In fncAct
            mqueAct.Enqueue(fnc)
        Next
    End Sub

    'ファイル選択・保存ダイアログに strFile を入れて開く
    Public Function Fncファイル(ByVal strFile As String) As Func(Of Form, Boolean)
        Return Function(frm)
                   ' Returns False for any other form, so the response stays queued for a later
                   ' tick.
                   If frm.GetType.Name <> "DialogForm" Then Return False
                   ' The file-name box is taken to be the first editable combo box whose exact
                   ' type is ComboBox, which skips subclasses.
                   frm.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType Is GetType(ComboBox)).Text = strFile
                   frm.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                   Return True
               End Function
    End Function

    'マスター検索で lngCD の行を選ぶ (0 は選ばずに閉じる)
    Public Function Fnc検索選択(ByVal lngCD As Long) As Func(Of Form, Boolean)
        Return Function(frm)
                   If Not TypeOf frm Is frmMASTER_GET.mfrmMASTER_GET Then Return False
                   Dim dgv As DataGridView = frm.Controls.OfType(Of DataGridView).First
                   ' Rows are matched by CLng of their first cell, so when no row has lngCD (0
                   ' included) the form is closed without a choice and mblnOutFlag stays False.
                   Dim drw As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) CLng(r.Cells(0).Value) = lngCD)
                   If drw Is Nothing Then frm.Close() : Return True
                   dgv.CurrentCell = drw.Cells(0)
                   ' Clicking 選択 runs the same handler as a double-click, which copies the code
                   ' and name out and sets mblnOutFlag.
                   frm.Controls.OfType(Of Button).First(Function(b) b.Text = "選択").PerformClick()
                   Return True
               End Function
    End Function

    Public Function Fncパスワード(ByVal strPassWord As String) As Func(Of Form, Boolean)
        Return Function(frm)
                   If Not TypeOf frm Is clsCommDB.frmパスワード Then Return False
                   ' Takes the first TextBox and first Button in Controls order.
                   frm.Controls.OfType(Of TextBox).First.Text = strPassWord
                   frm.Controls.OfType(Of Button).First.PerformClick()
                   Return True
               End Function
    End Function

    '設定ファイルの項目
    Public Function Fnc設定(ByVal strName As String) As String
        ' Reads the element directly under the root; a missing element gives a
        ' NullReferenceException.
        Return XDocument.Load(gstr設定File).Root.Element(strName).Value
    End Function

    Public Function Fncメッセージ(ByVal frm As Form) As String
        ' A form counts as a message box only when its type has a msgbox_text field; otherwise
        ' this returns Nothing.
        Dim fld As FieldInfo = frm.GetType.GetField("msgbox_text", mB)
        Return If(fld Is Nothing, Nothing, CStr(fld.GetValue(frm)))
    End Function

    '一番上のモーダル画面に、予約した応答を順に渡す。予約の無い MsgBox は文言を取って閉じる
    Private Sub mtmr_Tick(sender As Object, e As EventArgs) Handles mtmr.Tick
        ' Picks the last open form that is both modal and visible; with only the main screen open
        ' it is Nothing and the tick does nothing.
        Dim frmTop As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If frmTop Is Nothing Then Exit Sub
        ' A head response that refuses the top form leaves any other message box to the ElseIf,
        ' which records and closes it; e.g. with 検索選択(2) at the head, the wrong-password message
        ' box is closed and recorded instead.
        If mqueAct.Count > 0 AndAlso mqueAct.Peek()(frmTop) Then
            mqueAct.Dequeue()
        ElseIf Fncメッセージ(frmTop) IsNot Nothing Then
            mlstMsg.Add(Fncメッセージ(frmTop))
            frmTop.Close()
        End If
    End Sub

End Module
