Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.sheetNm.frmSheetNm
        End Sub
    End Class
End Namespace
