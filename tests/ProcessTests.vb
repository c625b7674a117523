''' <summary>
''' Drives the cleanXls form from its controls and checks what it writes to real workbooks.
''' StartWithEveryOption ticks every option, picks a font and size, and registers the answer that
''' its warning dialogs will get. AssertProcessed then opens a result read-only with the Open XML
''' SDK and checks each change. The tests compare snapshots to prove that skipped or cancelled
''' workbooks are left byte-for-byte unchanged, and they match the status bar text exactly.
''' </summary>
Public Class ProcessTests
    Inherits FormTest

    ' Every option ticked; the two warnings are answered with resAnswer.
    Private Function StartWithEveryOption(ByVal resAnswer As DialogResult) As cleanXls.cleanXls
        Dim frmMain As cleanXls.cleanXls = StartForm()
        frmMain.txtFolder.Text = strBooks
        ' The first listed font is read back from this combo box later, so the expected font is
        ' never hard-coded.
        frmMain.cbxFontName.Text = CStr(frmMain.cbxFontName.Items(0))
        frmMain.cbxFontSize.Text = "14"
        For Each chkOption As CheckBox In {frmMain.chkFont, frmMain.chkCursolA1, frmMain.chkZoom100, frmMain.chkSheet1Top, frmMain.chkDeleteStyles, frmMain.chkDeleteNames}
            chkOption.Checked = True
        Next
        ' This is registered before any click, so each dialog the form shows during cmdExec is
        ' closed with resAnswer.
        AnswerDialogs(Sub(frmDialog) frmDialog.DialogResult = resAnswer)
        Return frmMain
    End Function

    ' The workbook shows each change: font on every cell and column, cursor A1, zoom 100, first
    ' tab in front, no user style, no defined name.
    Private Shared Sub AssertProcessed(ByVal strPath As String, ByVal strFont As String)
        Using objDoc As SpreadsheetDocument = SpreadsheetDocument.Open(strPath, False)
            Dim objBook As WorkbookPart = objDoc.WorkbookPart
            Dim objStyles As Stylesheet = objBook.WorkbookStylesPart.Stylesheet
            Dim fncFont As Func(Of DocumentFormat.OpenXml.UInt32Value, String) =
                Function(uintXf)
                    ' A cell or column with no style index falls back to format 0. The index picks
                    ' a CellFormat by position, and its FontId picks a Font by position, so
                    ' StyleIndex 3 means the fourth CellFormat.
                    Dim objXf As CellFormat = objStyles.CellFormats.Elements(Of CellFormat)().ElementAt(CInt(If(uintXf Is Nothing, 0UI, uintXf.Value)))
                    Dim objFont As Font = objStyles.Fonts.Elements(Of Font)().ElementAt(CInt(objXf.FontId.Value))
                    Return objFont.FontName.Val.Value & "/" & objFont.FontSize.Val.Value
                End Function
            Assert.Equal(0UI, objBook.Workbook.BookViews.GetFirstChild(Of WorkbookView)().ActiveTab.Value)
            ' Deleting every name must remove the DefinedNames element itself, not leave it empty.
            Assert.Null(objBook.Workbook.DefinedNames)
            Assert.Equal({"Normal"}, objStyles.CellStyles.Elements(Of CellStyle)().Select(Function(s) s.Name.Value))
            Dim i As Integer = 0
            For Each objSheet As Sheet In objBook.Workbook.Sheets.Elements(Of Sheet)()
                Dim objWorksheet As Worksheet = CType(objBook.GetPartById(objSheet.Id), WorksheetPart).Worksheet
                Dim objView As SheetView = objWorksheet.SheetViews.GetFirstChild(Of SheetView)()
                Assert.Equal(100UI, objView.ZoomScale.Value)
                Assert.Equal("A1", objView.GetFirstChild(Of Selection)().ActiveCell.Value)
                ' Only the first sheet (i = 0) may carry TabSelected true; on the others it must
                ' be absent or false.
                Assert.Equal(i = 0, objView.TabSelected IsNot Nothing AndAlso objView.TabSelected.Value)
                For Each objCell As Cell In objWorksheet.Descendants(Of Cell)()
                    Assert.Equal(strFont & "/14", fncFont(objCell.StyleIndex))
                Next
                ' Column ranges must run from column 1 with no gaps up to the last column, 16384.
                ' For example, ranges 1–3 and 4–16384 move uintColumn to 4 and then to 16385.
                Dim uintColumn As UInteger = 1
                For Each objColumn As Column In objWorksheet.Descendants(Of Column)()
                    Assert.Equal(uintColumn, objColumn.Min.Value)
                    Assert.Equal(strFont & "/14", fncFont(objColumn.Style))
                    uintColumn = objColumn.Max.Value + 1UI
                Next
                Assert.Equal(16385UI, uintColumn)
                i += 1
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ExecProcessesEveryWorkbookInTheFolder()
        Dim strFirst As String = MakeBook("first.xlsx")
        Dim strSecond As String = MakeBook("second.xlsm")
        ' The text file must be skipped by its extension; otherwise this click would throw, as the
        ' later broken.xlsx does.
        File.WriteAllText(Path.Combine(strBooks, "note.txt"), "not a workbook")
        Dim frmMain As cleanXls.cleanXls = StartWithEveryOption(DialogResult.Yes)
        frmMain.cmdExec.PerformClick()
        Assert.StartsWith("処理終了 (", frmMain.sbrStatus.Text)
        Assert.True(frmMain.cmdExec.Enabled)
        AssertProcessed(strFirst, frmMain.cbxFontName.Text)
        AssertProcessed(strSecond, frmMain.cbxFontName.Text)

        ' A workbook that can't be opened: the error comes out, and the form is enabled again.
        File.WriteAllText(Path.Combine(strBooks, "broken.xlsx"), "not a workbook")
        ' The .xlsx extension is not skipped, so the open failure comes back through PerformClick
        ' instead of being swallowed.
        Assert.ThrowsAny(Of Exception)(Sub() frmMain.cmdExec.PerformClick())
        Assert.True(frmMain.cmdExec.Enabled)
        Assert.Equal(Cursors.Default, frmMain.Cursor)
        frmMain.Close()
    End Sub

    <Fact>
    Public Sub DropProcessesTheDroppedWorkbooksOnly()
        Dim strDropped As String = MakeBook("dropped.xlsx")
        Dim strOther As String = Snapshot(MakeBook("other.xlsx"))
        Dim frmMain As cleanXls.cleanXls = StartWithEveryOption(DialogResult.Yes)
        Dim strNote As String = Path.Combine(strBooks, "note.txt")
        File.WriteAllText(strNote, "not a workbook")
        ' The dropped list mixes the folder, a text file and one workbook. Only the workbook is
        ' processed, and the folder entry is not expanded, so other.xlsx must stay unchanged.
        Dim objData As New DataObject(DataFormats.FileDrop, New String() {strBooks, strNote, strDropped})
        Dim e As New DragEventArgs(objData, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        ' Raise calls the form's protected handler by name. A file drop must be offered as Copy
        ' before OnDragDrop is raised.
        Raise(frmMain, "OnDragEnter", e)
        Assert.Equal(DragDropEffects.Copy, e.Effect)
        Raise(frmMain, "OnDragDrop", e)
        AssertProcessed(strDropped, frmMain.cbxFontName.Text)
        Assert.Equal(strOther, Snapshot(Path.Combine(strBooks, "other.xlsx")))
        frmMain.Close()
    End Sub

    <Fact>
    Public Sub ChecksBeforeProcessingLeaveTheWorkbooksAlone()
        Dim strBook As String = Snapshot(MakeBook("book.xlsx"))
        Dim frmMain As cleanXls.cleanXls = StartWithEveryOption(DialogResult.No)

        ' Answering No to the warnings cancels the run before any workbook is touched.
        frmMain.cmdExec.PerformClick()
        Assert.Equal("処理が中止されました。", frmMain.sbrStatus.Text)
        frmMain.chkDeleteStyles.Checked = False
        frmMain.cmdExec.PerformClick()
        ' Deleting names alone still warns, so No cancels here too.
        Assert.Equal("処理が中止されました。", frmMain.sbrStatus.Text)

        frmMain.chkDeleteNames.Checked = False
        ' With the font option still ticked, clearing both selections must stop the run with the
        ' font message.
        frmMain.cbxFontName.SelectedIndex = -1
        frmMain.cbxFontSize.SelectedIndex = -1
        frmMain.cmdExec.PerformClick()
        Assert.Equal("フォントの変更を適用する場合は、フォントの名前、サイズを指定してください。", frmMain.sbrStatus.Text)

        For Each chkOption As CheckBox In {frmMain.chkFont, frmMain.chkCursolA1, frmMain.chkZoom100, frmMain.chkSheet1Top}
            chkOption.Checked = False
        Next
        frmMain.cmdExec.PerformClick()
        Assert.Equal("ブックに適用する処理を選択してください。", frmMain.sbrStatus.Text)
        ' None of the four stopped runs changed the workbook.
        Assert.Equal(strBook, Snapshot(Path.Combine(strBooks, "book.xlsx")))
        frmMain.Close()
    End Sub
End Class
