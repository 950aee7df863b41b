Imports System.Xml.Serialization

'******************************************************************************
' 画面定義の確認 (F9 : 読取専用、定義ファイルを表示) と 変更 (Shift+F9 : 編集して保存)
'******************************************************************************
Public Class FrmH1280QFB_変更
    Inherits Form

    ''' <summary>
    ''' Each public field of this structure carries one comma-separated string; in check mode Load
    ''' overwrites it from the definition file, otherwise the caller must fill it before the form
    ''' loads.
    ''' </summary>
    Public hXml画面定義 As ProductCsvImportForm.XmlData                 '画面定義 (変更時は画面から渡される)
    Public gblnRead_only As Boolean                                    'True:定義確認
    ''' <summary>
    ''' Reset to False on each Load and set True only after a save, so the caller can tell
    ''' afterwards whether the file was rewritten.
    ''' </summary>
    Public gblnSetFlag As Boolean                                      'True:保存した

    Friend WithEvents dgv定義 As New DataGridView
    Friend WithEvents btn保存 As New Button
    Friend WithEvents btn終了 As New Button

    ''' <summary>
    ''' The path is built when the form is created, so gstrAPL_PATH must already be set by then.
    ''' </summary>
    Private mstr画面定義_File As String = gstrAPL_PATH & "\INI\H1280QFB_商品CSV取込.xml"
    Private mobjSerializer As New XmlSerializer(GetType(ProductCsvImportForm.XmlData))
    Private mobjShift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    Public Sub New()
        Me.Size = New Size(900, 640)
        Me.StartPosition = FormStartPosition.CenterParent
        With dgv定義
            .SetBounds(8, 8, 868, 540)
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            ' Column 0 shows the field name and columns 1 to 7 show comma parts 1 to 7 of its
            ' value; part 0 is never shown.
            For Each strCol As String In New String() {"項目", "名称", "Flag", "col", "Check", "Num", "Zero", "Byte"}
                .Columns.Add(strCol, strCol)
            Next
            .Columns(0).ReadOnly = True
            .Columns(1).Width = 260
        End With
        btn保存.SetBounds(680, 558, 96, 34)
        btn保存.Text = "保存"
        btn終了.SetBounds(780, 558, 96, 34)
        btn終了.Text = "終了"
        Me.Controls.AddRange(New Control() {dgv定義, btn保存, btn終了})
        Me.CancelButton = btn終了
    End Sub

    Private Sub FrmH1280QFB_変更_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strWk() As String
        gblnSetFlag = False
        If gblnRead_only Then
            '定義確認 : 画面が読む定義ファイルを表示
            Me.Text = "定義確認"
            Using objReader As New StreamReader(mstr画面定義_File, mobjShift_JIS)
                hXml画面定義 = CType(mobjSerializer.Deserialize(objReader), ProductCsvImportForm.XmlData)
            End Using
            dgv定義.ReadOnly = True
            btn保存.Visible = False
        Else
            Me.Text = "定義変更"
        End If
        For Each fldXml As Reflection.FieldInfo In GetType(ProductCsvImportForm.XmlData).GetFields()
            ' For "x,A,1,2,0,0,0,10" the eight parts fill cells 1 to 7 with A through 10; a
            ' shorter value fills only the cells it has.
            strWk = Split(CStr(fldXml.GetValue(hXml画面定義)), ",")
            Dim objCells(7) As Object
            objCells(0) = fldXml.Name
            For intI As Integer = 1 To Math.Min(7, strWk.Length - 1)
                objCells(intI) = strWk(intI)
            Next
            ' Rows with seven parts or fewer are locked below and skipped by btn保存_Click, so their
            ' text is never rewritten.
            Dim intRow As Integer = dgv定義.Rows.Add(objCells)
            '項目の形でないもの (プリンター名) は変更しない
            If strWk.Length <= 7 Then dgv定義.Rows(intRow).ReadOnly = True
        Next
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        ' SetValue on an unboxed structure would change only a copy, so it is boxed, edited
        ' through the box and unboxed at the end.
        Dim objXml As ValueType = hXml画面定義                              '構造体の項目を書き換えるため箱に入れる
        Dim strWk() As String
        ' Commits the cell still being edited so its last typed value is read below.
        dgv定義.EndEdit()
        For Each drwRow As DataGridViewRow In dgv定義.Rows
            Dim fldXml As Reflection.FieldInfo = GetType(ProductCsvImportForm.XmlData).GetField(CStr(drwRow.Cells(0).Value))
            strWk = Split(CStr(fldXml.GetValue(objXml)), ",")
            ' Part 0 and any parts after 7 keep their old text.
            If strWk.Length > 7 Then
                For intI As Integer = 1 To 7
                    strWk(intI) = CStr(drwRow.Cells(intI).Value)
                Next
                fldXml.SetValue(objXml, Join(strWk, ","))
            End If
        Next
        hXml画面定義 = CType(objXml, ProductCsvImportForm.XmlData)
        ' False replaces the file's content rather than appending to it.
        Using objWriter As New StreamWriter(mstr画面定義_File, False, mobjShift_JIS)
            mobjSerializer.Serialize(objWriter, hXml画面定義)
        End Using
        gblnSetFlag = True
        Me.Close()
    End Sub

    Private Sub btn終了_Click(sender As Object, e As EventArgs) Handles btn終了.Click
        Me.Close()
    End Sub

End Class
