Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

'******************************************************************************
' エラー一覧表 (gintPrintType 1:画面プレビュー 2:印刷 3:PDF)
' エラー行 (mintERR <> 0) を エラーCSV と同じ列で出す。
'******************************************************************************
Public Class mFrmRptPrint
    Inherits Form

    Friend WithEvents ppcPreview As New PrintPreviewControl
    Friend WithEvents mdocPrint As New PrintDocument
    Friend WithEvents btn前頁 As New Button
    Friend WithEvents btn次頁 As New Button
    Friend WithEvents btn終了 As New Button

    ''' <summary>
    ''' Row 0 holds the column headings and each later row holds one error line. Each row has the
    ''' same columns as mlstWidth, because the same two flags decide both.
    ''' </summary>
    Public mlstLine As New List(Of String())                          '見出し・明細 (列ごと)
    ''' <summary>
    ''' Set by each page drawn. After the preview has rendered, it holds the page count that btn次頁
    ''' uses as its upper bound.
    ''' </summary>
    Public mintPage As Integer                                         '描いたページ数
    ''' <summary>
    ''' Each width is the distance to the next column's x position, so the last column gets 0.
    ''' </summary>
    Private mlstWidth As New List(Of Single)                           '列幅 (pt)
    ''' <summary>
    ''' Index in mlstLine of the last detail row drawn. 0 means that only the heading row lies
    ''' before it.
    ''' </summary>
    Private mintLine As Integer                                        '次に描く明細
    ''' <summary>
    ''' With y starting at 50 and each row 14 pt high, a full page ends at 50 + 51 × 14 = 764 pt,
    ''' inside the A4 height of 842 pt.
    ''' </summary>
    Private Const mint行数 As Integer = 50                             '1ページの明細行数
    Private Const mstrFont As String = "IPAGothic"

    Public Sub New()
        Me.Size = New Size(900, 700)
        Me.Text = "エラー一覧表"
        Me.StartPosition = FormStartPosition.CenterParent
        btn前頁.SetBounds(8, 4, 80, 28) : btn前頁.Text = "前頁"
        btn次頁.SetBounds(92, 4, 80, 28) : btn次頁.Text = "次頁"
        btn終了.SetBounds(796, 4, 80, 28) : btn終了.Text = "終了"
        ppcPreview.SetBounds(8, 36, 868, 620)
        ppcPreview.AutoZoom = True
        Me.Controls.AddRange(New Control() {btn前頁, btn次頁, btn終了, ppcPreview})
        Me.CancelButton = btn終了
    End Sub

    Private Sub mFrmRptPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Rows are built before the type is chosen, because preview, printing and PDF all draw
        ' from mlstLine. Cases 2 and 3 close the form while it is still loading. For any other
        ' value, no document is attached and the preview stays empty.
        Call psb明細作成()
        Select Case gintPrintType
            Case 1 '一覧表
                ppcPreview.Document = mdocPrint
            Case 2 '印刷
                ' An empty name keeps the printer settings' default printer.
                If gstrPrinterNm <> "" Then mdocPrint.PrinterSettings.PrinterName = gstrPrinterNm
                ' StandardPrintController prints without the status dialog that a PrintDocument
                ' shows by default.
                mdocPrint.PrintController = New StandardPrintController
                mdocPrint.Print()
                Me.Close()
            Case 3 'PDF
                ' Writes to the file name left on gobjCommDB by the last save dialog, as set in
                ' subPDFFile_Out.
                Call psbPDF出力(gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

    '見出しとエラー行 (列 : ライン、店舗、部門、商品、商品名称、エラー内容)
    Private Sub psb明細作成()
        Dim lstHead As New List(Of String)
        Dim intI As Integer
        With gudt帳票ヘッダー項目Data(0)
            lstHead.Add(.mstrHeaderNm1) : mlstWidth.Add(40)
            ' The store and department columns appear only when flags 2 and 8 are 1. Psb明細作成
            ' applies the same tests to each data row.
            If gudt項目Data(2).intFlag = 1 Then lstHead.Add(.mstrHeaderNm2) : mlstWidth.Add(40)
            If gudt項目Data(8).intFlag = 1 Then lstHead.Add(.mstrHeaderNm3) : mlstWidth.Add(40)
            lstHead.Add(.mstrHeaderNm4) : mlstWidth.Add(100)
            lstHead.Add(.mstrHeaderNm5) : mlstWidth.Add(160)
            lstHead.Add(.mstrHeaderNm6) : mlstWidth.Add(0)
        End With
        mlstLine.Add(lstHead.ToArray)
        ' Index 0 of gudtSYOHN is skipped, and the index itself is printed as the line number. If
        ' no line has an error, mlstLine keeps only the heading row.
        For intI = 1 To gudtSYOHN.Length - 1
            With gudtSYOHN(intI)
                If .mintERR <> 0 Then
                    Dim lstData As New List(Of String)
                    lstData.Add(Format(intI, "#0"))
                    If gudt項目Data(2).intFlag = 1 Then lstData.Add(Format(.mintTENPO, "#0"))
                    If gudt項目Data(8).intFlag = 1 Then lstData.Add(Format(.mintBUMON, "#0"))
                    lstData.Add(Format(.mlngCD, "#0"))
                    lstData.Add(.mstrNM)
                    lstData.Add(.mstrErr)
                    mlstLine.Add(lstData.ToArray)
                End If
            End With
        Next
    End Sub

    '1ページを描く (座標は pt、見出しの後に明細 mint行数 行)。続きのページがあれば True
    Private Function pfcページ描画(ByVal subText As Action(Of String, Single, Single)) As Boolean
        Dim sngY As Single = 50
        ' For example, with 120 error rows (Count 121), the pages draw rows 1–50, 51–100 and
        ' 101–120. The third page ends at Min(150, 120) = 120, and the function returns False.
        Dim intEnd As Integer = Math.Min(mintLine + mint行数, mlstLine.Count - 1)
        ' Captures sngY, so each row drawn moves later rows down by 14 pt. With all flags set, the
        ' columns start at x 30, 70, 110, 150, 250 and 410.
        Dim subRow As Action(Of String()) = Sub(strData)
                                                 Dim sngX As Single = 30
                                                 For intCol As Integer = 0 To strData.Length - 1
                                                     subText(strData(intCol), sngX, sngY)
                                                     sngX = sngX + mlstWidth(intCol)
                                                 Next
                                                 sngY = sngY + 14
                                             End Sub
        mintPage = mintPage + 1
        subText(gHeaderTitle & "  エラー一覧表", 30, 30)
        subText(Format(Now, "yyyy/MM/dd HH:mm") & "   " & Format(mintPage, "#0") & " 頁", 420, 30)
        ' The heading row is repeated at the top of every page.
        subRow(mlstLine(0))
        For intRow As Integer = mintLine + 1 To intEnd
            subRow(mlstLine(intRow))
        Next
        mintLine = intEnd
        ' When there are no error rows, intEnd is 0, and a single page with only the headings is
        ' drawn.
        Return mintLine < mlstLine.Count - 1
    End Function

    Private Sub mdocPrint_BeginPrint(sender As Object, e As PrintEventArgs) Handles mdocPrint.BeginPrint
        ' Resets the position for every run of the document, whether it is a preview rendering or
        ' a printout.
        mintLine = 0
        mintPage = 0
    End Sub

    Private Sub mdocPrint_PrintPage(sender As Object, e As PrintPageEventArgs) Handles mdocPrint.PrintPage
        ' Points match the units of PDFsharp's XGraphics, so both outputs share the coordinates in
        ' pfcページ描画.
        e.Graphics.PageUnit = GraphicsUnit.Point
        Using fnt As New Font(mstrFont, 9)
            e.HasMorePages = pfcページ描画(Sub(s, x, y) e.Graphics.DrawString(s, fnt, Brushes.Black, x, y))
        End Using
    End Sub

    Private Sub psbPDF出力(ByVal strFile As String)
        ' A resolver is installed only when none is set yet, so one set elsewhere is kept.
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IPAフォント
        Dim pdfDoc As New PdfDocument
        Dim fnt As New XFont(mstrFont, 9)
        Dim blnMore As Boolean = True
        ' This path does not raise BeginPrint, so the position is reset here.
        mintLine = 0
        mintPage = 0
        ' The loop always adds at least one page, even when there are no error rows.
        Do While blnMore
            Dim pdfPage As PdfPage = pdfDoc.AddPage()
            pdfPage.Size = PdfSharp.PageSize.A4
            Using gfx As XGraphics = XGraphics.FromPdfPage(pdfPage)
                ' TopLeft places the string's top-left corner at the point, which matches where
                ' Graphics.DrawString puts it.
                blnMore = pfcページ描画(Sub(s, x, y) gfx.DrawString(s, fnt, XBrushes.Black, New XPoint(x, y), XStringFormats.TopLeft))
            End Using
        Loop
        pdfDoc.Save(strFile)
    End Sub

    Private Sub btn前頁_Click(sender As Object, e As EventArgs) Handles btn前頁.Click
        ppcPreview.StartPage = Math.Max(ppcPreview.StartPage - 1, 0)
    End Sub

    Private Sub btn次頁_Click(sender As Object, e As EventArgs) Handles btn次頁.Click
        ' The upper bound is mintPage minus one, as left by the last rendering.
        ppcPreview.StartPage = Math.Min(ppcPreview.StartPage + 1, mintPage - 1)
    End Sub

    Private Sub btn終了_Click(sender As Object, e As EventArgs) Handles btn終了.Click
        Me.Close()
    End Sub

    'PDF の文字 : Debian の IPA ゴシック
    Private Class IPAフォント
        Implements IFontResolver
        ''' <summary>
        ''' Every family, bold and italic request resolves to the same face, so bold and italic are
        ''' not distinguished.
        ''' </summary>
        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(mstrFont)
        End Function
        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            ' Reads the whole font file on each call. If the file is missing, an exception is
            ' thrown.
            Return File.ReadAllBytes("/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf")
        End Function
    End Class

End Class
