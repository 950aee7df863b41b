'******************************************************************************
' スタンドイン : 共通部品 frmMASTER_GET.mfrmMASTER_GET (マスター検索画面)
'               mintInMaster のマスター (8:仕入先 14:担当者) の会社の行を
'               コード・名称で一覧し、選んだ行を mlngOutCD / mstrOutNM で返す。
'******************************************************************************
Imports Oracle.DataAccess.Client

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits Form

        '入力
        Public mobjCmn As clsCommDB.cls共通DB
        Public mcnnMate As OracleConnection
        Public mintInKaisya As Integer
        Public mintInMaster As Integer
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        '出力
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String

        Friend WithEvents dgvMaster As New DataGridView
        Friend WithEvents btnOK As New Button
        Friend WithEvents btnCancel As New Button

        Public Sub New()
            Me.Size = New Size(420, 450)
            Me.StartPosition = FormStartPosition.CenterParent
            With dgvMaster
                .SetBounds(8, 8, 390, 350)
                .ReadOnly = True
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
            End With
            btnOK.SetBounds(216, 368, 88, 32)
            btnOK.Text = "選択"
            btnCancel.SetBounds(310, 368, 88, 32)
            btnCancel.Text = "終了"
            Me.Controls.AddRange(New Control() {dgvMaster, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        Private Sub mfrmMASTER_GET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            Dim strTable As String
            mblnOutFlag = False
            Select Case mintInMaster
                Case 8
                    strTable = "SIIRE" : Me.Text = "仕入先検索"
                Case 14
                    strTable = "TANTO" : Me.Text = "担当者検索"
                Case Else
                    Exit Sub
            End Select
            Dim dtbList As New DataTable
            Using cmd As New OracleCommand("SELECT CD AS コード, NM AS 名称 FROM " & strTable & " WHERE KAISYA = :KAISYA ORDER BY CD", mcnnMate)
                cmd.Parameters.Add(":KAISYA", mintInKaisya)
                Using drd As OracleDataReader = cmd.ExecuteReader()
                    dtbList.Load(drd)
                End Using
            End Using
            dgvMaster.DataSource = dtbList
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, dgvMaster.DoubleClick
            If dgvMaster.CurrentRow Is Nothing Then Exit Sub
            mlngOutCD = CLng(dgvMaster.CurrentRow.Cells(0).Value)
            mstrOutNM = dgvMaster.CurrentRow.Cells(1).Value.ToString
            mblnOutFlag = True
            Me.Close()
        End Sub

        Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
            Me.Close()
        End Sub

    End Class

End Namespace
