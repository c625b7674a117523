<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets its own data folder (so its own INI file) and a folder for workbooks, and
''' drives the main form as a user would.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "cleanXlsTest" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly strBooks As String = Path.Combine(strRoot, "books")
    Private tmrDialog As Timer

    Protected Sub New()
        Directory.CreateDirectory(strBooks)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", strRoot)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If tmrDialog IsNot Nothing Then tmrDialog.Dispose()
        Directory.Delete(strRoot, True)
    End Sub

    ' The INI file, as the form names it.
    Protected ReadOnly Property strIni As String
        Get
            Return Path.GetFullPath(Path.Combine(Application.LocalUserAppDataPath, "..", "cleanXls.ini"))
        End Get
    End Property

    Protected Shared Function StartForm() As cleanXls.cleanXls
        Dim frmMain As New cleanXls.cleanXls()
        frmMain.Show()
        Return frmMain
    End Function

    ''' <summary>Each modal dialog that opens from now on is handed to actAnswer.</summary>
    Protected Sub AnswerDialogs(ByVal actAnswer As Action(Of Form))
        tmrDialog = New Timer With {.Interval = 100}
        AddHandler tmrDialog.Tick, Sub()
                                       For Each frmOpen As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If frmOpen.Modal Then actAnswer(frmOpen)
                                       Next
                                   End Sub
        tmrDialog.Start()
    End Sub

    ''' <summary>Raises a key or drag event on the form, as the user's key or drop does.</summary>
    Protected Shared Sub Raise(ByVal frmMain As Form, ByVal strOn As String, ByVal e As EventArgs)
        GetType(Form).GetMethod(strOn, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frmMain, New Object() {e})
    End Sub

    ''' <summary>
    ''' A workbook as a user leaves it: two sheets, the second in front, zoom 85%, the cursor on
    ''' B2, a user style on B2 and a defined name.
    ''' </summary>
    Protected Function MakeBook(ByVal strName As String) As String
        Const NS As String = "xmlns='http://schemas.openxmlformats.org/spreadsheetml/2006/main' xmlns:r='http://schemas.openxmlformats.org/officeDocument/2006/relationships'"
        Dim strPath As String = Path.Combine(strBooks, strName)
        Using objDoc As SpreadsheetDocument = SpreadsheetDocument.Create(strPath, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
            Dim objBook As WorkbookPart = objDoc.AddWorkbookPart()
            objBook.Workbook = New Workbook("<workbook " & NS & "><bookViews><workbookView activeTab='1'/></bookViews><sheets><sheet name='A' sheetId='1' r:id='rId1'/><sheet name='B' sheetId='2' r:id='rId2'/></sheets><definedNames><definedName name='myName'>A!$B$2</definedName></definedNames></workbook>")
            objBook.AddNewPart(Of WorkbookStylesPart)("rId3").Stylesheet = New Stylesheet("<styleSheet " & NS & "><fonts count='1'><font><sz val='11'/><name val='Calibri'/><scheme val='minor'/></font></fonts><fills count='1'><fill><patternFill patternType='none'/></fill></fills><borders count='1'><border/></borders><cellStyleXfs count='2'><xf/><xf numFmtId='1'/></cellStyleXfs><cellXfs count='2'><xf xfId='0'/><xf xfId='1' numFmtId='1'/></cellXfs><cellStyles count='2'><cellStyle name='Normal' xfId='0' builtinId='0'/><cellStyle name='Mine' xfId='1'/></cellStyles></styleSheet>")
            For i As Integer = 1 To 2
                objBook.AddNewPart(Of WorksheetPart)("rId" & i).Worksheet = New Worksheet("<worksheet " & NS & "><sheetViews><sheetView zoomScale='85' workbookViewId='0'" & If(i = 2, " tabSelected='1'", "") & "><selection activeCell='B2' sqref='B2'/></sheetView></sheetViews><cols><col min='3' max='3' width='20' customWidth='1'/></cols><sheetData><row r='2'><c r='A2'><v>1</v></c><c r='B2' s='1'><v>2</v></c></row></sheetData></worksheet>")
            Next
        End Using
        Return strPath
    End Function

    Protected Shared Function Snapshot(ByVal strPath As String) As String
        Return Convert.ToBase64String(File.ReadAllBytes(strPath))
    End Function
End Class
