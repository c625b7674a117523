' Batch-edits Excel workbooks through Excel COM automation: it can delete non-built-in styles and
' defined names, set one font name and size on every cell, select A1, set zoom to 100 and make the
' first worksheet active, then save each book in place. The Exec button (or F5) and a drag-drop
' onto the form both fill strFileList and then call mainProcess. mainProcess checks the options,
' asks before the destructive ones, filters by extension and calls fileProcess for each book.
' fileProcess starts a separate Excel instance per book, disables the form through FORM_CONTROL
' while it works and releases every COM object it takes. Window position, folder, font and
' checkbox states are read from an ini file next to the user's app-data folder on Load and written
' back on FormClosing.
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports System.IO

Public Class cleanXls
    ''' <summary>
    ''' Shared list of paths read by mainProcess; it holds whichever list was set last, either the
    ''' folder search in cmdExec_Click or the paths captured in DragEnter.
    ''' </summary>
    Private strFileList() As String

    ''' <summary>
    ''' F5 goes through cmdExec.PerformClick, so it takes exactly the same path as clicking the
    ''' button, including the folder check.
    ''' </summary>
    Private Sub cleanXls_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                Dim fAbout As frmAbout = New frmAbout()
                fAbout.LogoPictureBox.Image = My.Resources.CleanXls
                fAbout.ShowDialog()
                ' ShowDialog does not dispose a modal form when it closes, so the dialog is
                ' disposed explicitly here.
                fAbout.Dispose()
            Case Keys.F5
                cmdExec.PerformClick()
        End Select
    End Sub

    Private Sub cleanXls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'アイコンを取得する
        Me.Icon = My.Resources.iconCleanXls

        Dim blnFontNameFound As Boolean
        Dim blnFontSizeFound As Boolean
        Dim FormTop As Integer = 0
        Dim FormLeft As Integer = 0
        ' Working area of the primary screen, excluding the taskbar; the restored position is
        ' clamped into it so the whole form stays visible.
        Dim rectScreen As Rectangle = Screen.PrimaryScreen.WorkingArea

        'Iniファイルから設定を読み込み
        Dim strFormTop As String = PrivateProfileString.GetIni _
                (Me.ProductName, "Top", _
                String.Empty, _
                Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Dim strFormLeft As String = PrivateProfileString.GetIni _
                (Me.ProductName, "Left", _
                String.Empty, _
                Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")

        ' Both values must be numeric; otherwise both stay 0 and the next test skips restoring the
        ' position.
        If IsNumeric(strFormTop) And IsNumeric(strFormLeft) Then
            FormTop = CInt(strFormTop)
            FormLeft = CInt(strFormLeft)
        End If

        ' A saved coordinate of 0 or less is treated as "no position", so the designer's start
        ' position is kept.
        If FormTop > 0 And FormLeft > 0 Then
            Me.Top = FormTop
            Me.Left = FormLeft

            If Me.Top < rectScreen.Top Then
                Me.Top = rectScreen.Top
            ElseIf rectScreen.Top + rectScreen.Height < Me.Top + Me.Height Then
                Me.Top = rectScreen.Top + rectScreen.Height - Me.Height
            End If

            If Me.Left < rectScreen.Left Then
                Me.Left = rectScreen.Left
            ElseIf rectScreen.Left + rectScreen.Width < Me.Left + Me.Width Then
                Me.Left = rectScreen.Left + rectScreen.Width - Me.Width
            End If
        End If

        txtFolder.Text = PrivateProfileString.GetIni _
                (Me.ProductName, "Folder", _
                String.Empty, _
                Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        ' Puts the caret at the end so the tail of a long path is what shows in the box.
        txtFolder.SelectionStart = txtFolder.Text.Length()

        Dim strFontName As String = PrivateProfileString.GetIni _
                (Me.ProductName, "FONT_NAME", _
                String.Empty, _
                Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Dim strFontSize As String = PrivateProfileString.GetIni _
                (Me.ProductName, "FONT_SIZE", _
                String.Empty, _
                Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")

        blnFontNameFound = False
        blnFontSizeFound = False

        ' Only the exact string "1" ticks a box; a missing key or any other value leaves the
        ' designer's initial state.
        If PrivateProfileString.GetIni(Me.ProductName, "FONT", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini") = "1" Then
            chkFont.Checked = True
        End If
        If PrivateProfileString.GetIni(Me.ProductName, "CURSOL_A1", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini") = "1" Then
            chkCursolA1.Checked = True
        End If
        If PrivateProfileString.GetIni(Me.ProductName, "SHEET1_TOP", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini") = "1" Then
            chkSheet1Top.Checked = True
        End If
        If PrivateProfileString.GetIni(Me.ProductName, "ZOOM100", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini") = "1" Then
            chkZoom100.Checked = True
        End If
        If PrivateProfileString.GetIni(Me.ProductName, "DeleteStyles", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini") = "1" Then
            chkDeleteStyles.Checked = True
        End If
        If PrivateProfileString.GetIni(Me.ProductName, "DeleteNames", String.Empty, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini") = "1" Then
            chkDeleteNames.Checked = True
        End If

        'フォント名の取得
        Dim ifc As InstalledFontCollection = New InstalledFontCollection()
        Dim fam As FontFamily()
        fam = ifc.Families

        Dim i As Integer
        ' Only families that offer a Regular style are listed, and the saved name is restored only
        ' when it equals one of those listed names.
        For i = 0 To fam.Length - 1
            If fam(i).IsStyleAvailable(FontStyle.Regular) Then
                cbxFontName.Items.Add(fam(i).Name)
                If fam(i).Name = strFontName Then
                    blnFontNameFound = True
                End If
            End If
        Next

        If blnFontNameFound Then
            cbxFontName.Text = strFontName
        End If

        'フォントサイズの取得
        Dim j As Integer
        ' Offers whole sizes 1 to 409; a saved size is restored only if its text equals one of
        ' them, so "10.5" or "010" leaves the box unset.
        For j = 1 To 409
            cbxFontSize.Items.Add(CStr(j))
            If CStr(j) = strFontSize Then
                blnFontSizeFound = True
            End If
        Next

        If blnFontSizeFound Then
            cbxFontSize.Text = strFontSize
        End If

        sbrStatus.Text = "[F1] バージョン情報"
        sbrFileCount.Text = String.Empty
        sbrSheetCount.Text = String.Empty
    End Sub

    Private Sub cleanXls_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'ウィンドウの位置を保存する
        If WindowState = FormWindowState.Normal Then
            PrivateProfileString.PutIni(Me.ProductName, "Top", CStr(Me.Top), Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
            PrivateProfileString.PutIni(Me.ProductName, "Left", CStr(Me.Left), Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If

        'フォルダの情報を保存する
        PrivateProfileString.PutIni(Me.ProductName, "Folder", txtFolder.Text, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")

        'フォントの情報を保存する
        PrivateProfileString.PutIni(Me.ProductName, "FONT_NAME", cbxFontName.Text, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        ' The size is saved as typed, even if it is not a listed value; Load restores it only when
        ' it matches 1 to 409.
        PrivateProfileString.PutIni(Me.ProductName, "FONT_SIZE", cbxFontSize.Text, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")

        ' Each option is written as "1" or "0", matching the "1" test that Load uses.
        If chkFont.Checked Then
            PrivateProfileString.PutIni(Me.ProductName, "FONT", "1", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Else
            PrivateProfileString.PutIni(Me.ProductName, "FONT", "0", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If

        If chkCursolA1.Checked Then
            PrivateProfileString.PutIni(Me.ProductName, "CURSOL_A1", "1", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Else
            PrivateProfileString.PutIni(Me.ProductName, "CURSOL_A1", "0", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If

        If chkSheet1Top.Checked Then
            PrivateProfileString.PutIni(Me.ProductName, "SHEET1_TOP", "1", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Else
            PrivateProfileString.PutIni(Me.ProductName, "SHEET1_TOP", "0", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If

        If chkZoom100.Checked Then
            PrivateProfileString.PutIni(Me.ProductName, "ZOOM100", "1", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Else
            PrivateProfileString.PutIni(Me.ProductName, "ZOOM100", "0", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If

        If chkDeleteStyles.Checked Then
            PrivateProfileString.PutIni(Me.ProductName, "DeleteStyles", "1", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Else
            PrivateProfileString.PutIni(Me.ProductName, "DeleteStyles", "0", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If

        If chkDeleteNames.Checked Then
            PrivateProfileString.PutIni(Me.ProductName, "DeleteNames", "1", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        Else
            PrivateProfileString.PutIni(Me.ProductName, "DeleteNames", "0", Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If
    End Sub

    Private Sub cmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim dlgFolder As FolderBrowserDialog = New FolderBrowserDialog

        dlgFolder.Description = "Excelブックが置かれているフォルダを指定してください。" & vbCrLf & _
                                "(フォルダ内のすべてのブックが処理の対象になります。)"
        dlgFolder.RootFolder = Environment.SpecialFolder.Desktop
        dlgFolder.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        dlgFolder.ShowNewFolderButton = False

        If dlgFolder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtFolder.Text = dlgFolder.SelectedPath
            txtFolder.SelectionStart = txtFolder.Text.Length()
            ' The folder is also written here immediately, not only on close, so a chosen folder
            ' survives even if the form does not close normally.
            PrivateProfileString.PutIni(Me.ProductName, "Folder", txtFolder.Text, Application.LocalUserAppDataPath & "\..\" & Me.ProductName & ".ini")
        End If
    End Sub

    Private Sub cmdExec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        '指定されたフォルダの存在チェック
        If Directory.Exists(txtFolder.Text) = False Then
            sbrStatus.Text = "指定されたフォルダが存在しません。"
            Exit Sub
        End If

        ' Only the top folder is searched; "?" matches zero or one character, so .xls and
        ' four-letter extensions such as .xlsx or .xlsm are returned, and mainProcess checks the
        ' extension again.
        strFileList = Directory.GetFiles(txtFolder.Text, "*.xls?", SearchOption.TopDirectoryOnly)

        mainProcess()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmcleanXls_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        ' The dropped paths are captured on DragEnter, before the drop, and DragDrop then
        ' processes this stored list.
        strFileList = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
    End Sub

    Private Sub frmcleanXls_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        mainProcess()
    End Sub

    Private Sub mainProcess()
        ' Stops before any file is touched when none of the six options is ticked.
        If chkFont.Checked = False And chkCursolA1.Checked = False And chkZoom100.Checked = False And chkSheet1Top.Checked = False And chkDeleteStyles.Checked = False And chkDeleteNames.Checked = False Then
            sbrStatus.Text = "ブックに適用する処理を選択してください。"
            Exit Sub
        End If

        ' Font mode needs at least a name or a size; whichever one is empty is simply not applied
        ' in fileProcess.
        If chkFont.Checked = True And (cbxFontName.Text = String.Empty And cbxFontSize.Text = String.Empty) Then
            sbrStatus.Text = "フォントの変更を適用する場合は、フォントの名前、サイズを指定してください。"
            Exit Sub
        End If

        '確認メッセージ
        If chkDeleteStyles.Checked = True Then
            ' Answering No to either warning cancels the whole run, not just that option.
            If MsgBox(My.Resources.WARN_DELETE_STYLES, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Clean XLS") = MsgBoxResult.No Then
                sbrStatus.Text = "処理が中止されました。"
                Exit Sub
            End If
        End If

        If chkDeleteNames.Checked = True Then
            If MsgBox(My.Resources.WARN_DELETE_NAMES, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Clean XLS") = MsgBoxResult.No Then
                sbrStatus.Text = "処理が中止されました。"
                Exit Sub
            End If
        End If

        Dim intDoCnt As Integer
        Dim strExtension As String = String.Empty
        intDoCnt = 0

        ' UBound + 1 is the number of entries, e.g. 3 paths give "0/3"; an empty folder result has
        ' UBound -1, giving "0/0" and an empty loop.
        sbrFileCount.Text = "0/" & UBound(strFileList) + 1

        '拡張子がXLSで始まるファイルのみ処理対象とする
        For i As Integer = 0 To UBound(strFileList)
            ' The counter counts every entry, including ones skipped below as folders, missing
            ' files or other extensions.
            sbrFileCount.Text = (i + 1) & "/" & UBound(strFileList) + 1
            sbrSheetCount.Text = String.Empty

            If File.Exists(strFileList(i)) Then
                strExtension = Path.GetExtension(strFileList(i))
                ' Takes up to three characters after the dot, case-insensitively: ".xlsx" gives
                ' "XLS" and is processed, ".XLSB" too, while ".xl" gives "XL" and is skipped.
                If StrConv(Mid(strExtension, 2, 3), VbStrConv.Uppercase) = "XLS" Then
                    intDoCnt = intDoCnt + 1
                    fileProcess(strFileList(i), intDoCnt)
                End If
            End If
        Next

    End Sub

    Private Sub fileProcess(ByVal strFileNameI As String, ByVal intFileCount As Integer)
        Dim Excel As Microsoft.Office.Interop.Excel.Application
        Dim BookList As Microsoft.Office.Interop.Excel.Workbooks
        Dim BookData As Microsoft.Office.Interop.Excel.Workbook
        Dim objSheets As Microsoft.Office.Interop.Excel.Sheets

        Call FORM_CONTROL(False)
        ' Each & is doubled so the file name shows a literal ampersand instead of being read as a
        ' mnemonic marker.
        sbrStatus.Text = "処理中 (" & Replace(Path.GetFileName(strFileNameI), "&", "&&", 1, -1, CompareMethod.Text) & ")"

        ' A new Excel instance per book; Finally quits it, so no instance outlives a single file.
        Excel = New Microsoft.Office.Interop.Excel.Application
        ' Whatever happens to the workbook, Finally quits and releases Excel and enables the form
        ' again. After an error, alerts are still off, so Quit drops the unsaved changes without a
        ' prompt, and the error goes on to the caller.
        Try
            ' With alerts off, Excel's prompts during open, delete and save do not stop the
            ' automation waiting for an answer.
            Excel.DisplayAlerts = False

            BookList = Excel.Workbooks
            BookData = BookList.Open(strFileNameI)

            '''
            ''' Stylesの削除
            '''
            If chkDeleteStyles.Checked Then
                Dim objStyles As Microsoft.Office.Interop.Excel.Styles = BookData.Styles
                Dim objStyle As Microsoft.Office.Interop.Excel.Style

                Dim intStyleCnt As Integer = objStyles.Count

                sbrSheetCount.Text = "0/" & intStyleCnt
                ' Goes backwards because deleting a style moves every later style down one index;
                ' counting down, the indices still to visit are never shifted.
                For i As Integer = intStyleCnt To 1 Step -1
                    Try
                        objStyle = objStyles(i)
                        ' Built-in styles are always kept; only user-defined ones are deleted.
                        If objStyle.BuiltIn = False Then
                            objStyle.Delete()
                        End If
                        Marshal.ReleaseComObject(objStyle)
                        ' Converts the falling index into progress: with 40 styles, i = 40 shows
                        ' "1/40" and i = 1 shows "40/40".
                        sbrSheetCount.Text = (intStyleCnt - i + 1) & "/" & intStyleCnt

                    Catch ex As Exception

                    End Try
                Next
                Marshal.ReleaseComObject(objStyles)
            End If
            '''
            ''' Stylesの削除
            '''

            '''
            ''' 名前定義の削除
            '''
            If chkDeleteNames.Checked Then
                Dim objNames As Microsoft.Office.Interop.Excel.Names = BookData.Names
                Dim objName As Microsoft.Office.Interop.Excel.Name
                Dim cntName As Integer = objNames.Count
                Dim cnt As Integer = 0

                sbrSheetCount.Text = "0/" & cntName
                For Each objName In objNames
                    Try
                        objName.Delete()
                        ' cnt counts only successful deletions, so a name that fails leaves the
                        ' final display below the total.
                        cnt = cnt + 1
                        Marshal.ReleaseComObject(objName)
                        sbrSheetCount.Text = (cnt) & "/" & cntName
                    Catch ex As Exception
                    End Try
                Next
                Marshal.ReleaseComObject(objNames)
            End If
            '''
            ''' 名前定義の削除
            '''

            '''
            ''' シートの処理
            '''
            If chkFont.Checked Or chkCursolA1.Checked Or chkZoom100.Checked Or chkSheet1Top.Checked Then
                ' Worksheets leaves out chart sheets, so only ordinary sheets get the font, cursor
                ' and zoom changes.
                objSheets = BookData.Worksheets
                Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet

                Dim intSheetCnt As Integer = objSheets.Count

                sbrSheetCount.Text = "0/" & intSheetCnt
                For i As Integer = 1 To intSheetCnt
                    objSheet = CType(objSheets(i), Microsoft.Office.Interop.Excel.Worksheet)
                    ' The cast to _Worksheet picks the Activate method rather than the same-named
                    ' event. Activating is required because Select below works only on the active
                    ' sheet and ActiveWindow shows the active sheet.
                    CType(objSheet, Microsoft.Office.Interop.Excel._Worksheet).Activate()

                    sbrSheetCount.Text = (i) & "/" & intSheetCnt

                    If chkFont.Checked Then
                        If cbxFontName.Text <> String.Empty Then
                            ' Cells covers the whole sheet, so every cell gets the font. The Range
                            ' and Font objects are released one by one so no leftover reference
                            ' keeps the Excel process alive after Quit.
                            Dim objCells As Microsoft.Office.Interop.Excel.Range = objSheet.Cells
                            Dim objFont As Microsoft.Office.Interop.Excel.Font = objCells.Font

                            objFont.Name = cbxFontName.Text

                            Marshal.ReleaseComObject(objFont)
                            objFont = Nothing
                            Marshal.ReleaseComObject(objCells)
                            objCells = Nothing
                        End If

                        If cbxFontSize.Text <> String.Empty Then
                            Dim objCellsS As Microsoft.Office.Interop.Excel.Range = objSheet.Cells
                            Dim objFontS As Microsoft.Office.Interop.Excel.Font = objCellsS.Font

                            ' The combo text is passed to Excel as is, and Excel converts it to a
                            ' point size.
                            objFontS.Size = cbxFontSize.Text

                            Marshal.ReleaseComObject(objFontS)
                            objFontS = Nothing
                            Marshal.ReleaseComObject(objCellsS)
                            objCellsS = Nothing
                        End If
                    End If

                    If chkCursolA1.Checked Then
                        Dim objRangeA1 As Microsoft.Office.Interop.Excel.Range = objSheet.Range("A1")
                        ' Selecting A1 on the active sheet is what is saved as the cursor position
                        ' for that sheet.
                        objRangeA1.Select()
                        Marshal.ReleaseComObject(objRangeA1)
                        objRangeA1 = Nothing
                    End If

                    If chkZoom100.Checked Then
                        ' ActiveWindow shows the sheet activated above, so the zoom applies to
                        ' that sheet's view.
                        Dim objWindow As Microsoft.Office.Interop.Excel.Window = Excel.ActiveWindow
                        objWindow.Zoom = 100
                        Marshal.ReleaseComObject(objWindow)
                        objWindow = Nothing
                    End If

                    Marshal.ReleaseComObject(objSheet)
                    objSheet = Nothing
                Next

                ' After the loop the last worksheet is active, and it would be saved that way;
                ' re-activating sheet 1 makes the first sheet the one shown when the book opens.
                If chkSheet1Top.Checked Then
                    Dim objSheetTop As Microsoft.Office.Interop.Excel.Worksheet = CType(objSheets(1), Microsoft.Office.Interop.Excel.Worksheet)
                    CType(objSheetTop, Microsoft.Office.Interop.Excel._Worksheet).Activate()
                    Marshal.ReleaseComObject(objSheetTop)
                    objSheetTop = Nothing
                End If

                Marshal.ReleaseComObject(objSheets)
            End If
            '''
            ''' シートの処理
            '''

            BookData.Save()
            ' Reached only after a successful save.
            Excel.DisplayAlerts = True
        Finally
            ' Quit comes before the releases; the book, the Workbooks collection and then the
            ' Application are released in that order.
            Excel.Quit()

            If BookData IsNot Nothing Then Marshal.ReleaseComObject(BookData)
            If BookList IsNot Nothing Then Marshal.ReleaseComObject(BookList)
            Marshal.ReleaseComObject(Excel)
            objSheets = Nothing
            BookData = Nothing
            BookList = Nothing
            Excel = Nothing

            ' The form is enabled again even when an error ends processing of this book.
            Call FORM_CONTROL(True)
        End Try
        ' Set only when the book was processed without an error, because an exception skips this
        ' line.
        sbrStatus.Text = "処理終了 (" & Replace(Path.GetFileName(strFileNameI), "&", "&&", 1, -1, CompareMethod.Text) & ")"
    End Sub

    ''' <summary>
    ''' True enables the form and restores the default cursor; False disables it and shows the wait
    ''' cursor. Only direct children of the form of the five listed types are switched; every other
    ''' control keeps its state.
    ''' </summary>
    Private Sub FORM_CONTROL(ByVal blnCondition As Boolean)
        Dim ctr As Control

        If blnCondition Then
            Me.Cursor = Windows.Forms.Cursors.Default
        Else
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
        End If

        For Each ctr In Me.Controls
            Select Case True
                Case TypeOf ctr Is Label
                    ctr.Enabled = blnCondition
                Case TypeOf ctr Is TextBox
                    ctr.Enabled = blnCondition
                Case TypeOf ctr Is Button
                    ctr.Enabled = blnCondition
                Case TypeOf ctr Is CheckBox
                    ctr.Enabled = blnCondition
                Case TypeOf ctr Is ComboBox
                    ctr.Enabled = blnCondition
            End Select
        Next

        ' Lets the disabled look and the cursor change paint before the long Excel work blocks the
        ' UI thread.
        DO_EVENTS()
    End Sub

    ''' <summary>
    ''' Asks only for WM_PAINT (both range limits are WM_PAINT) and removes at most one such message
    ''' per call, so the form repaints while clicks and keystrokes stay queued instead of being
    ''' handled mid-run.
    ''' </summary>
    Private Sub DO_EVENTS()
        Dim M As basDispatchMessage.MSG

        If basDispatchMessage.PeekMessage(M, 0, basDispatchMessage.WM_PAINT, basDispatchMessage.WM_PAINT, basDispatchMessage.PeekMsgOption.PM_REMOVE) = True Then
            basDispatchMessage.DispatchMessage(M)
        End If
    End Sub

End Class
