Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.obsaDex.frmExcelPrintCount
        End Sub
    End Class
End Namespace
