Namespace My
    '起動 : ProductCsvImportForm をメインフォームにする
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ProductCsvImport.ProductCsvImportForm
        End Sub
    End Class
End Namespace
