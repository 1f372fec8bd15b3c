''' <summary>
''' Lists the sheet names of a dropped Excel workbook, or the names of dropped files, in a text box
''' so they can be copied to the clipboard. Every drop target hands its drop to DragDropCommon.
''' DragDropCommon locks the controls and sends the drop to either the workbook reader or the
''' file-list builder. Both fill prefixedLines and plainLines, and then txtSheetNameEdit shows one
''' of the two lists, chosen by chkPFX. The window bounds, the checkbox state and the prefix text
''' are read from an ini file on load and written back on closing. The workbook reader drives Excel
''' through COM interop and releases each COM object it takes.
''' </summary>
Public Class frmSheetNm

    ''' <summary>
    ''' Prompt put back into the status bar at the start of every drop and on load.
    ''' </summary>
    Private Const STATUS_INIT As String = "ファイル(ブック)をドラッグ&&ドロップしてください。 [F1]バージョン情報"

    ''' <summary>
    ''' Prefixed list shown while chkPFX is checked: folder line, prefixed file and sheet lines.
    ''' plainLines holds the same entries without prefix or indent, so toggling chkPFX only re-joins
    ''' them and never reopens the workbook.
    ''' </summary>
    Private prefixedLines() As String
    Private plainLines() As String

    ''' <summary>
    ''' The about dialog is disposed explicitly because a form shown with ShowDialog is not disposed
    ''' when it closes.
    ''' </summary>
    Private Sub frmSheetNm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1                                                                        ' F1
                Dim dlgAbout As New frmAbout()
                dlgAbout.LogoPictureBox.Image = My.Resources.melnezaLogo
                dlgAbout.pbxIcon.Image = My.Resources.sheetNm2_120
                dlgAbout.ShowDialog()
                dlgAbout.Dispose()
        End Select
    End Sub

    Private Sub frmSheetNm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.sheetTab
        sbrStatus.Text = STATUS_INIT

        Dim iniT As Integer = 0
        Dim iniL As Integer = 0
        Dim iniW As Integer = 0
        Dim iniH As Integer = 0
        Dim strL As String
        Dim strW As String
        Dim strH As String

        Dim r As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea

        ' Every setting lives in the section named after ProductName, in an ini file one folder
        ' above the per-user local data path. An empty default makes a missing key fail the
        ' IsNumeric test below.
        Dim strT As String = sheetNm.PrivateProfileString.GetIni(Me.ProductName, "Top", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        strL = sheetNm.PrivateProfileString.GetIni(Me.ProductName, "Left", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        strW = sheetNm.PrivateProfileString.GetIni(Me.ProductName, "Width", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        strH = sheetNm.PrivateProfileString.GetIni(Me.ProductName, "Height", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        ' All four values must be numeric. If any one is not, all four stay 0 and the saved bounds
        ' are ignored as a whole.
        If IsNumeric(strT) And IsNumeric(strL) And IsNumeric(strW) And IsNumeric(strH) Then
            iniT = strT : iniL = strL : iniW = strW : iniH = strH
        End If
        ' A zero or negative value also skips the restore, so a window saved at Left 0 opens at
        ' its designer position.
        If iniT > 0 And iniL > 0 And iniW > 0 And iniH > 0 Then
            Me.Top = iniT : Me.Left = iniL : Me.Width = iniW : Me.Height = iniH
            ' The window is pulled back inside the primary screen's working area. For example,
            ' with a working area of Top 0 and Height 1040, a saved Top of 900 and a Height of 300
            ' ends at 1200 > 1040, so Top becomes 740.
            If Me.Top < r.Top Then                                      '  画面の外（上側）
                Me.Top = r.Top
            ElseIf (r.Top + r.Height) < (Me.Top + Me.Height) Then       '  画面の外（下側）
                Me.Top = (r.Top + r.Height) - Me.Height
            End If
            If Me.Left < r.Left Then                                    '  画面の外（左側）
                Me.Left = r.Left
            ElseIf (r.Left + r.Width) < (Me.Left + Me.Width) Then       '  画面の外（右側）
                Me.Left = (r.Left + r.Width) - Me.Width
            End If
        End If
        ' Only the exact value "1" checks the box. Setting Checked raises CheckedChanged, so
        ' txtSheetNameEdit runs here before any list has been built.
        If sheetNm.PrivateProfileString.GetIni(Me.ProductName, "CHKPFX", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini") = "1" Then
            chkPFX.Checked = True
        End If
        txtPFX.Text = sheetNm.PrivateProfileString.GetIni(Me.ProductName, "TXTPFX", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
    End Sub

    Private Sub frmSheetNm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Bounds are saved only in the Normal state, so a minimized or maximized close keeps the
        ' values written last time.
        If Me.WindowState = FormWindowState.Normal Then
            sheetNm.PrivateProfileString.PutIni(Me.ProductName, "Top", CStr(Me.Top), Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
            sheetNm.PrivateProfileString.PutIni(Me.ProductName, "Left", CStr(Me.Left), Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
            sheetNm.PrivateProfileString.PutIni(Me.ProductName, "Width", CStr(Me.Width), Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
            sheetNm.PrivateProfileString.PutIni(Me.ProductName, "Height", CStr(Me.Height), Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If
        ' Writes "1" or "0", matching the "1" test in the Load handler.
        If chkPFX.Checked Then
            sheetNm.PrivateProfileString.PutIni(Me.ProductName, "CHKPFX", "1", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Else
            sheetNm.PrivateProfileString.PutIni(Me.ProductName, "CHKPFX", "0", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If
        sheetNm.PrivateProfileString.PutIni(Me.ProductName, "TXTPFX", txtPFX.Text, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
    End Sub

    '  フォーム本文
    Private Sub frmSheetNm_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragDropCommon(e)
    End Sub
    ''' <summary>
    ''' Every drop target shares DragEnterCommon, so the form, the text box, the copy button and the
    ''' status strip accept the same data.
    ''' </summary>
    Private Sub frmSheetNm_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragEnterCommon(e)
    End Sub

    '  シート名テキストボックス
    Private Sub txtSheetName_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSheetName.DragDrop
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragDropCommon(e)
    End Sub
    Private Sub txtSheetName_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSheetName.DragEnter
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragEnterCommon(e)
    End Sub

    '  コピーボタン
    Private Sub cmdCopy_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cmdCopy.DragDrop
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragDropCommon(e)
    End Sub
    Private Sub cmdCopy_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles cmdCopy.DragEnter
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragEnterCommon(e)
    End Sub

    '  ステータスバー本文
    Private Sub StatusStrip1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles StatusStrip1.DragDrop
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragDropCommon(e)
    End Sub
    Private Sub StatusStrip1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles StatusStrip1.DragEnter
        '  ファイル(複数)ドラッグアンドドロップ処理
        DragEnterCommon(e)
    End Sub

    '  ファイル(複数)ドラッグアンドドロップ処理
    Private Sub DragDropCommon(ByVal e As System.Windows.Forms.DragEventArgs)
        sbrStatus.Text = STATUS_INIT
        ' Sets the wait cursor and disables the text boxes and buttons until the Finally block
        ' below.
        FORM_CONTROL(False)
        ' Finally re-enables the window even when a drop fails.
        Try
            ' A FileDrop carries the dropped paths as a string array. A single existing file whose
            ' extension's three characters after the dot read "xls" in lower case is read as a
            ' workbook. For example, ".XLSX" gives "XLS" and then "xls", and ".xlsm" qualifies
            ' too. Anything else, including a single folder, becomes a plain file list.
            Dim fileName() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            '  ファイル(単一／複数)に合わせてExcelブック／Excelシート／ダイレクトのいずれかの処理として振り分け
            If UBound(fileName) = 0 And System.IO.File.Exists(fileName(0)) Then
                '  ファイル(単一)
                If StrConv(Mid(System.IO.Path.GetExtension(fileName(0)), 2, 3), vbLowerCase) = "xls" Then
                    '  Excelブック
                    Call excelBookProcess(fileName(0))
                Else
                    '  ファイル(複数)
                    Call multipleFilesProcess(fileName)
                End If
            Else
                '  ファイル(複数)
                Call multipleFilesProcess(fileName)
            End If

            ' Must run after prefixedLines and plainLines are rebuilt so the box shows the new list.
            txtSheetNameEdit()
        Finally
            FORM_CONTROL(True)
        End Try
        ' Focus is set after the Finally block because a disabled text box cannot take focus.
        txtSheetName.Focus()
    End Sub

    ''' <summary>
    ''' Builds a folder line, then the file name, then one indented line per worksheet. The file
    ''' line gets the prefix but no indent.
    ''' </summary>
    Private Sub excelBookProcess(ByVal fileName As String)

        Dim result As New List(Of String)
        Dim lineName As New List(Of String)

        '  取得ファイルのパスを取得用リストに加える
        result.Add("<" & checkDriveType(System.IO.Path.GetDirectoryName(fileName)) & ">")
        lineName.Add("<" & checkDriveType(System.IO.Path.GetDirectoryName(fileName)) & ">")

        '  取得ファイルを取得用リストに加える
        result.Add(txtPFX.Text & System.IO.Path.GetFileName(fileName))
        lineName.Add(System.IO.Path.GetFileName(fileName))

        ' Each COM object is held in its own variable so it can be released separately. The Catch
        ' block below tests these variables for Nothing.
        Dim Exc As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim Wbk As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim Wbks As Microsoft.Office.Interop.Excel.Workbooks = Nothing
        Dim Wst As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim Shs As Microsoft.Office.Interop.Excel.Sheets = Nothing

        Try

            ' Alerts are turned off so opening and closing the workbook raise no Excel dialogs
            ' that would block this call.
            Exc = New Microsoft.Office.Interop.Excel.ApplicationClass
            Exc.DisplayAlerts = False
            Wbks = Exc.Workbooks

            Wbk = Wbks.Open(fileName)
            ' Worksheets excludes chart sheets, so only worksheet names are listed.
            Shs = Wbk.Worksheets

            '  シート数の取得
            Dim cntSheet As Integer = Shs.Count
            '  シート名リストの作成
            If cntSheet > 0 Then
                For i As Integer = 1 To cntSheet
                    ' Excel collections are 1-based. The previous worksheet is released before the
                    ' next one is taken; the last one is released below.
                    If Wst IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wst)
                    Wst = CType(Shs(i), Microsoft.Office.Interop.Excel.Worksheet)
                    ' Level 1 puts two spaces in front of the prefix so sheet lines sit under the
                    ' file line.
                    result.Add(editLine(Wst.Name, 1))
                    lineName.Add(Wst.Name)
                Next
            End If

            ' Both arrays are replaced only after every sheet was read. If anything throws
            ' earlier, the previous lists stay and the error leaves DragDropCommon after its
            ' Finally block.
            prefixedLines = result.ToArray()
            plainLines = lineName.ToArray()

            System.Runtime.InteropServices.Marshal.ReleaseComObject(Wst)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Shs)
            ' The workbook is closed and released before Quit so the Excel instance has nothing
            ' open when told to exit.
            Wbk.Close()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Wbk)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Wbks)
            ' Alerts are restored on the instance just before it quits.
            Exc.DisplayAlerts = True
            Exc.Quit()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Exc)

        Catch ex As Exception
            '  エラー処理
            ' A failed open or read would leave the hidden instance running, so it is quit and
            ' released before the error goes on.
            If Wbks IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wbks)
            If Exc IsNot Nothing Then
                Exc.Quit()
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Exc)
            End If
            ' A bare Throw passes the original exception on with its stack trace.
            Throw
        End Try
    End Sub

    '  ファイル(複数)選択処理
    Private Sub multipleFilesProcess(ByVal fileName() As String)
        '  結果格納用リスト
        Dim result As New List(Of String)
        ' The folder line is taken from the first path only.
        Dim lineName As New List(Of String)

        '  取得ファイルのパスを取得用リストに加える
        result.Add("<" & checkDriveType(System.IO.Path.GetDirectoryName(fileName(0))) & ">")
        lineName.Add("<" & checkDriveType(System.IO.Path.GetDirectoryName(fileName(0))) & ">")

        '  取得ファイルを取得用リストに加える
        For intFileLine As Integer = 0 To UBound(fileName)
            ' Level 0 means no indent. With prefix "- ", "a.txt" becomes "- a.txt" in
            ' prefixedLines and stays "a.txt" in plainLines.
            result.Add(editLine(System.IO.Path.GetFileName(fileName(intFileLine)), 0))
            lineName.Add(System.IO.Path.GetFileName(fileName(intFileLine)))
        Next

        prefixedLines = result.ToArray()
        plainLines = lineName.ToArray()
    End Sub

    ''' <summary>
    ''' Builds a line of prefixedLines, which always carries the prefix; chkPFX picks prefixedLines or
    ''' plainLines when it is shown. A level above 0 adds two spaces in front of the prefix.
    ''' </summary>
    Private Function editLine(ByVal line As String, ByVal level As Integer) As String
        '  取得したシート名の編集
        Dim s As String = txtPFX.Text & line
        ' For example, prefix "・" with "Sheet1" at level 1 gives "  ・Sheet1".
        If level > 0 Then
            s = Space(2) & s
        End If
        editLine = s
    End Function

    Private Sub DragEnterCommon(ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only file drops get the Copy effect. With None, DragDrop never fires for the control.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    '  コピーボタン
    Private Sub cmdCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        ' Copies the box as it stands, so hand edits made in it are included.
        Clipboard.SetText(txtSheetName.Text)
        txtSheetName.Focus()
    End Sub

    '  クリアボタン
    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Only the box is cleared. prefixedLines and plainLines are kept, so toggling chkPFX shows
        ' the last list again.
        txtSheetName.Clear()
        txtSheetName.Focus()
        ' Sets its own prompt literal rather than STATUS_INIT.
        sbrStatus.Text = "Excelブックをドラッグ&&ドロップしてください。 [F1]バージョン情報"
    End Sub

    '  フォームコントロール
    Private Sub FORM_CONTROL(ByVal blnCondition As Boolean)
        ' True restores the normal cursor; False shows the wait cursor while a drop is processed.
        If blnCondition = True Then
            '  操作可能
            Me.Cursor = Cursors.Default
        Else
            '  操作不可
            Me.Cursor = Cursors.WaitCursor
        End If

        '  各コントロールの有効／無効設定
        For Each ctrl As Control In Me.Controls
            ' Only direct children of the form that are TextBox or Button change state. chkPFX and
            ' controls inside containers are left as they are.
            Select Case True
                Case TypeOf ctrl Is TextBox
                    ctrl.Enabled = blnCondition
                Case TypeOf ctrl Is Button
                    ctrl.Enabled = blnCondition
            End Select
        Next

        ' Pumps pending messages so the cursor and disabled state are painted before the Excel
        ' work starts.
        Application.DoEvents()
    End Sub

    '  接頭気付け処理
    Private Sub chkPFX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPFX.CheckedChanged
        txtSheetNameEdit()
    End Sub

    Private Sub txtSheetNameEdit()
        ' Joins the chosen array with CRLF, one entry per line.
        If chkPFX.Checked Then
            txtSheetName.Text = Join(prefixedLines, vbNewLine)
        Else
            txtSheetName.Text = Join(plainLines, vbNewLine)
        End If
    End Sub

    Private Function checkDriveType(ByVal path As String) As String

        If path.Substring(0, 2) <> "\\" Then
            checkDriveType = "file://" & path
        Else
            checkDriveType = path
        End If
    End Function
End Class
