'******************************************************************************
' 設定 (Shift+F5) : CSV 読込・書出しフォルダー (前回フォルダーから開くか) と PDF フォルダー
'******************************************************************************
Public Class FrmH1280QFB_設定
    Inherits Form

    Friend WithEvents txtCSV_READ_PATH As New TextBox
    Friend WithEvents chkCSV_READ_Last As New CheckBox
    Friend WithEvents txtCSV_WRITE_PATH As New TextBox
    Friend WithEvents chkCSV_WRITE_Last As New CheckBox
    Friend WithEvents txtPDF_PATH As New TextBox
    Friend WithEvents btn保存 As New Button
    Friend WithEvents btn終了 As New Button

    ''' <summary>
    ''' Each label and path box sits 56 pixels below the previous pair, and the two checkboxes go
    ''' just under the read and write boxes.
    ''' </summary>
    Public Sub New()
        Me.Size = New Size(640, 260)
        Me.Text = "設定"
        Me.StartPosition = FormStartPosition.CenterParent
        Dim strLabel() As String = {"CSV読込フォルダー", "CSV書出しフォルダー", "PDFフォルダー"}
        Dim txtPath() As TextBox = {txtCSV_READ_PATH, txtCSV_WRITE_PATH, txtPDF_PATH}
        ' Labels and boxes are paired by index in strLabel and txtPath, so both arrays must stay
        ' in the same order.
        For intI As Integer = 0 To 2
            Dim lbl As New Label
            lbl.SetBounds(8, 16 + intI * 56, 150, 24)
            lbl.Text = strLabel(intI)
            txtPath(intI).SetBounds(160, 12 + intI * 56, 456, 24)
            Me.Controls.AddRange(New Control() {lbl, txtPath(intI)})
        Next
        chkCSV_READ_Last.SetBounds(160, 38, 300, 20)
        chkCSV_READ_Last.Text = "前回のフォルダーから開く"
        chkCSV_WRITE_Last.SetBounds(160, 94, 300, 20)
        chkCSV_WRITE_Last.Text = "前回のフォルダーから開く"
        btn保存.SetBounds(420, 180, 96, 32)
        btn保存.Text = "保存"
        btn終了.SetBounds(520, 180, 96, 32)
        btn終了.Text = "終了"
        Me.Controls.AddRange(New Control() {chkCSV_READ_Last, chkCSV_WRITE_Last, btn保存, btn終了})
        ' Escape triggers btn終了 as the form's cancel button.
        Me.CancelButton = btn終了
    End Sub

    Private Sub FrmH1280QFB_設定_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtCSV_READ_PATH.Text = gstrIniCSV_READ_PATH
        ' A Last value of exactly 1 checks its box; any other number leaves it unchecked.
        chkCSV_READ_Last.Checked = (gintIniCSV_READ_Last = 1)
        txtCSV_WRITE_PATH.Text = gstrIniCSV_WRITE_PATH
        chkCSV_WRITE_Last.Checked = (gintIniCSV_WRITE_Last = 1)
        txtPDF_PATH.Text = gstrIniPDF_PATH
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        ' The edits go both into the shared globals and into gobjCommDB.Xml初期設定, with each
        ' checkbox stored as 1 or 0 and formatted as a one-digit string for the XML.
        gstrIniCSV_READ_PATH = txtCSV_READ_PATH.Text
        gintIniCSV_READ_Last = If(chkCSV_READ_Last.Checked, 1, 0)
        gstrIniCSV_WRITE_PATH = txtCSV_WRITE_PATH.Text
        gintIniCSV_WRITE_Last = If(chkCSV_WRITE_Last.Checked, 1, 0)
        gstrIniPDF_PATH = txtPDF_PATH.Text
        '終了時に初期設定へ書き戻される
        With gobjCommDB.Xml初期設定
            .XmlCSV_READ_PATH = gstrIniCSV_READ_PATH
            .XmlCSV_READ_Last = Format(gintIniCSV_READ_Last, "0")
            .XmlCSV_WRITE_PATH = gstrIniCSV_WRITE_PATH
            .XmlCSV_WRITE_Last = Format(gintIniCSV_WRITE_Last, "0")
            .XmlPDF_PATH = gstrIniPDF_PATH
        End With
        Me.Close()
    End Sub

    Private Sub btn終了_Click(sender As Object, e As EventArgs) Handles btn終了.Click
        ' Closing here leaves the globals and gobjCommDB.Xml初期設定 as they were, since only
        ' btn保存_Click writes them.
        Me.Close()
    End Sub

End Class
