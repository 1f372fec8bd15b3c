''' <summary>
''' Drives the real main window as the program joins it: its events are raised through the form's
''' own On... and Process... methods, and its controls are found by name.
''' </summary>
Public Class frmSheetNmTests
    Implements IDisposable

    Private form As frmSheetNm
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly iniPath As String = Path.Combine(Application.LocalUserAppDataPath, "..", "sheetNm.ini")

    ''' <summary>
    ''' Deleting the ini before the first window opens makes each test start from the designer's
    ''' defaults, not from settings left by an earlier test.
    ''' </summary>
    Public Sub New()
        File.Delete(iniPath)
        Reopen()
    End Sub

    ''' <summary>
    ''' The temp folder goes with everything in it, and the ini is removed here as well as in New so
    ''' that what this test saved stays out of the next one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(dir, True)
        File.Delete(iniPath)
    End Sub

    ''' <summary>
    ''' Closes the window, which saves its settings, then writes ini's lines over them when it is given.
    ''' </summary>
    Private Sub Reopen(Optional ByVal ini As String = Nothing)
        ' form is Nothing only on the first call, from New, so the null-conditional skips closing
        ' then.
        form?.Close()
        ' The given lines replace the whole file, so any key left out is absent rather than kept
        ' from what the closing window saved.
        If ini IsNot Nothing Then File.WriteAllText(iniPath, "[sheetNm]" & vbLf & ini)
        form = New frmSheetNm()
        form.Show()
    End Sub

    ''' <summary>
    ''' Controls(name) searches only the form's direct children, so only top-level controls can be
    ''' found this way.
    ''' </summary>
    Private Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(form.Controls(name), T)
    End Function

    Private ReadOnly Property Status As String
        Get
            ' The status text belongs to an item of the strip, not to a control, so it is looked
            ' up in the strip's Items.
            Return Find(Of StatusStrip)("StatusStrip1").Items("sbrStatus").Text
        End Get
    End Property

    Private ReadOnly Property Lines As String()
        Get
            Return Find(Of TextBox)("txtSheetName").Lines
        End Get
    End Property

    Private Sub Raise(ByVal method As String, ByVal arg As Object)
        ' Invokes the form's protected handler by name, as the framework would. Any exception it
        ' throws arrives wrapped in TargetInvocationException, which the workbook test relies on.
        form.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {arg})
    End Sub

    Private Sub Drop(ByVal ParamArray files As String())
        Raise("OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>
    ''' The file's content is its own name, which for broken.xlsx gives a file that cannot be read
    ''' as a workbook.
    ''' </summary>
    Private Function NewFile(ByVal name As String) As String
        File.WriteAllText(Path.Combine(dir, name), name)
        Return Path.Combine(dir, name)
    End Function

    <Fact>
    Public Sub StartsWithItsIconAndFirstStatus()
        Assert.Equal(New Size(32, 32), form.Icon.Size)
        Assert.Equal("ファイル(ブック)をドラッグ&&ドロップしてください。 [F1]バージョン情報", Status)
    End Sub

    <Fact>
    Public Sub DroppedFilesAreListedUnderTheFolderOfTheFirst()
        Drop(NewFile("a.txt"), NewFile("b.csv"))
        ' The first line is the folder of the first file in angle brackets. A second drop replaces
        ' the list instead of adding to it.
        Assert.Equal({"<file://" & dir & ">", "a.txt", "b.csv"}, Lines)
        Drop(NewFile("c.txt"))
        Assert.Equal({"<file://" & dir & ">", "c.txt"}, Lines)
    End Sub

    <Fact>
    Public Sub PrefixGoesBeforeEachNameAndTogglingRejoinsTheLists()
        Find(Of TextBox)("txtPFX").Text = "・"
        Dim chkPFX = Find(Of CheckBox)("chkPFX")
        chkPFX.Checked = True
        Drop(NewFile("a.txt"), NewFile("b.txt"))
        Assert.Equal({"<file://" & dir & ">", "・a.txt", "・b.txt"}, Lines)
        chkPFX.Checked = False
        Assert.Equal({"<file://" & dir & ">", "a.txt", "b.txt"}, Lines)
        chkPFX.Checked = True
        Assert.Equal({"<file://" & dir & ">", "・a.txt", "・b.txt"}, Lines)
        chkPFX.Checked = False
        ' Dropping while the prefix is off and then turning it on shows only c.txt, so the
        ' rejoined list comes from the latest drop.
        Drop(NewFile("c.txt"))
        chkPFX.Checked = True
        Assert.Equal({"<file://" & dir & ">", "・c.txt"}, Lines)
    End Sub

    <Fact>
    Public Sub EnterCopiesTheListAndEscClearsIt()
        Drop(NewFile("a.txt"))
        Raise("ProcessDialogKey", Keys.Enter)
        Assert.Equal(Find(Of TextBox)("txtSheetName").Text, Clipboard.GetText())
        Raise("ProcessDialogKey", Keys.Escape)
        Assert.Empty(Find(Of TextBox)("txtSheetName").Text)
        Assert.Equal("Excelブックをドラッグ&&ドロップしてください。 [F1]バージョン情報", Status)
    End Sub

    <Fact>
    Public Sub OnlyDragsThatCarryFilesAreAccepted()
        ' Effect starts at None, so only the handler can make it Copy.
        Dim files As New DragEventArgs(New DataObject(DataFormats.FileDrop, {NewFile("a.txt")}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise("OnDragEnter", files)
        Assert.Equal(DragDropEffects.Copy, files.Effect)
        Dim text As New DragEventArgs(New DataObject(DataFormats.Text, "a.txt"), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise("OnDragEnter", text)
        Assert.Equal(DragDropEffects.None, text.Effect)
    End Sub

    <Fact>
    Public Sub F1OpensTheAboutDialogWithBothImages()
        Dim seen As Image() = Nothing
        Dim title As String = Nothing
        ' The dialog is modal, so OnKeyDown returns only after it closes. The Windows Forms timer
        ' ticks inside the dialog's message loop, reads both images and the title, then clicks OK
        ' to end that loop.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim about = Application.OpenForms.OfType(Of frmAbout)().FirstOrDefault()
                If about Is Nothing Then Return
                timer.Stop()
                seen = {CType(about.Controls("LogoPictureBox"), PictureBox).Image, CType(about.Controls("pbxIcon"), PictureBox).Image}
                title = about.Controls("lblProductName").Text
                CType(about.Controls("OKButton"), Button).PerformClick()
            End Sub
        timer.Start()
        Raise("OnKeyDown", New KeyEventArgs(Keys.F1))
        timer.Dispose()
        Assert.All(seen, Sub(image) Assert.NotNull(image))
        Assert.Equal("sheetNm", title)
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub DroppedWorkbookListsItsSheetsInOrder()
        Find(Of TextBox)("txtPFX").Text = "・"
        Find(Of CheckBox)("chkPFX").Checked = True
        Dim book = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Book1.xlsx")
        Drop(book)
        Dim folder = "<file://" & Path.GetDirectoryName(book) & ">"
        ' Sheet names follow their book, indented by two spaces, with the prefix after the indent.
        Assert.Equal({folder, "・Book1.xlsx", "  ・Sheet1", "  ・集計", "  ・Data"}, Lines)
        Find(Of CheckBox)("chkPFX").Checked = False
        ' With the prefix off, the sheet lines lose their indent too.
        Assert.Equal({folder, "Book1.xlsx", "Sheet1", "集計", "Data"}, Lines)
        Assert.True(Find(Of TextBox)("txtSheetName").Enabled And Find(Of Button)("cmdCopy").Enabled And Find(Of Button)("cmdClear").Enabled)
        ' An unreadable workbook still throws, yet the controls must be enabled again and the
        ' cursor restored afterwards.
        Assert.Throws(Of TargetInvocationException)(Sub() Drop(NewFile("broken.xlsx")))
        Assert.True(Find(Of TextBox)("txtSheetName").Enabled And Find(Of Button)("cmdCopy").Enabled And Find(Of Button)("cmdClear").Enabled)
        Assert.Equal(Cursors.Default, form.Cursor)
    End Sub

    <Fact>
    Public Sub PlaceSizeAndPrefixAreSavedAndRestored()
        form.Bounds = New Rectangle(100, 120, 400, 350)
        Find(Of CheckBox)("chkPFX").Checked = True
        Find(Of TextBox)("txtPFX").Text = "・"
        ' Reopen closes the window, which saves its bounds and prefix, then opens a new one that
        ' reads them back.
        Reopen()
        Assert.Equal(New Rectangle(100, 120, 400, 350), form.Bounds)
        Assert.True(Find(Of CheckBox)("chkPFX").Checked)
        Assert.Equal("・", Find(Of TextBox)("txtPFX").Text)
    End Sub

    <Fact>
    Public Sub SavedPlaceOffTheScreenIsMovedBackOntoIt()
        Dim r = Screen.PrimaryScreen.WorkingArea
        ' The saved place hangs 350 pixels below and 350 to the right of the working area. On a
        ' 1920×1040 area that gives Top=940 and Left=1870, and the window is moved to 1520, 690,
        ' so its corner meets the area's.
        Reopen($"Top={r.Bottom - 100}{vbLf}Left={r.Right - 50}{vbLf}Width=400{vbLf}Height=350")
        Assert.Equal(New Rectangle(r.Right - 400, r.Bottom - 350, 400, 350), form.Bounds)
    End Sub

    <Fact>
    Public Sub NonNumericOrNonPositiveValueKeepsTheDesignerSize()
        Dim designer = form.Size
        ' "abc" is not numeric and "0" is not positive. Either one keeps the designer's size,
        ' although Left, Width and Height are valid.
        For Each top In {"abc", "0"}
            Reopen($"Top={top}{vbLf}Left=100{vbLf}Width=400{vbLf}Height=350")
            Assert.Equal(designer, form.Size)
        Next
    End Sub
End Class
