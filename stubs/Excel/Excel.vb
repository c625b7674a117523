' Stand-in for Microsoft.Office.Interop.Excel: there is no Excel and no COM here. It holds only
' the members that cleanXls.vb calls, in the form it calls them, and does their work on the
' workbook file itself (.xlsx, .xlsm) through DocumentFormat.OpenXml. A .xls (binary) workbook
' cannot be read by it: Workbooks.Open fails with a message that says so.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        ' The sheet last activated: ActiveWindow acts on it.
        Friend objActiveSheet As Worksheet

        Public Function ActiveWindow() As Window
            Return New Window(objActiveSheet)
        End Function

        ''' <summary>Closes the open workbooks without saving them.</summary>
        Public Sub Quit()
            For Each objBook As Workbook In Workbooks.lstBooks
                objBook.objDoc.Dispose()
            Next
            Workbooks.lstBooks.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly objApp As Application
        Friend ReadOnly lstBooks As New List(Of Workbook)

        Friend Sub New(ByVal objApplication As Application)
            objApp = objApplication
        End Sub

        Public Function Open(ByVal Filename As String) As Workbook
            ' An Open XML workbook is a zip file, which starts with "PK"; a .xls workbook does not.
            Dim bytHead(1) As Byte
            Using objFile As IO.FileStream = IO.File.OpenRead(Filename)
                objFile.Read(bytHead, 0, 2)
            End Using
            If System.Text.Encoding.ASCII.GetString(bytHead) <> "PK" Then
                Throw New NotSupportedException(Filename & " は Open XML 形式 (.xlsx, .xlsm) のブックではありません。.xls 形式のブックはこの Excel の代替では開けません。")
            End If
            Dim objDoc As SpreadsheetDocument = SpreadsheetDocument.Open(Filename, True, New OpenSettings With {.AutoSave = False})
            Dim objBook As New Workbook(objApp, objDoc)
            lstBooks.Add(objBook)
            Return objBook
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly objApp As Application
        Friend ReadOnly objDoc As SpreadsheetDocument

        Friend Sub New(ByVal objApplication As Application, ByVal objDocument As SpreadsheetDocument)
            objApp = objApplication
            objDoc = objDocument
        End Sub

        Friend Function Stylesheet() As Stylesheet
            Return objDoc.WorkbookPart.WorkbookStylesPart.Stylesheet
        End Function

        Public Function Styles() As Styles
            Return New Styles(Stylesheet())
        End Function

        Public Function Names() As Names
            Return New Names(objDoc.WorkbookPart.Workbook)
        End Function

        Public Function Worksheets() As Sheets
            Return New Sheets(Me)
        End Function

        ''' <summary>Writes the workbook back to its file.</summary>
        Public Sub Save()
            objDoc.Save()
        End Sub
    End Class

    ''' <summary>The cell styles of a workbook, in file order.</summary>
    Public Class Styles
        Private ReadOnly objStylesheet As Stylesheet

        Friend Sub New(ByVal objSheet As Stylesheet)
            objStylesheet = objSheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(objStylesheet.CellStyles Is Nothing, 0, objStylesheet.CellStyles.Elements(Of CellStyle)().Count())
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Style
            Get
                Return New Style(objStylesheet, objStylesheet.CellStyles.Elements(Of CellStyle)().ElementAt(CInt(Index) - 1))
            End Get
        End Property
    End Class

    Public Class Style
        Private ReadOnly objStylesheet As Stylesheet
        Private ReadOnly objCellStyle As CellStyle

        Friend Sub New(ByVal objSheet As Stylesheet, ByVal objStyle As CellStyle)
            objStylesheet = objSheet
            objCellStyle = objStyle
        End Sub

        ' Excel's own styles carry a builtinId.
        Public ReadOnly Property BuiltIn As Boolean
            Get
                Return objCellStyle.BuiltinId IsNot Nothing
            End Get
        End Property

        ''' <summary>Removes the style; cell formats based on it fall back to Normal (builtinId 0).</summary>
        Public Sub Delete()
            Dim objNormal As CellStyle = objStylesheet.CellStyles.Elements(Of CellStyle)().FirstOrDefault(Function(s) s.BuiltinId IsNot Nothing AndAlso s.BuiltinId.Value = 0UI)
            Dim uintNormal As UInteger = If(objNormal Is Nothing, 0UI, objNormal.FormatId.Value)
            For Each objXf As CellFormat In objStylesheet.CellFormats.Elements(Of CellFormat)()
                If objXf.FormatId IsNot Nothing AndAlso objXf.FormatId.Value = objCellStyle.FormatId.Value Then
                    objXf.FormatId = uintNormal
                End If
            Next
            objCellStyle.Remove()
            objStylesheet.CellStyles.Count = CUInt(objStylesheet.CellStyles.ChildElements.Count)
        End Sub
    End Class

    ''' <summary>The defined names of a workbook.</summary>
    Public Class Names
        Implements IEnumerable

        Private ReadOnly objWorkbook As OX.Workbook

        Friend Sub New(ByVal objBook As OX.Workbook)
            objWorkbook = objBook
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(objWorkbook.DefinedNames Is Nothing, 0, objWorkbook.DefinedNames.Elements(Of DefinedName)().Count())
            End Get
        End Property

        ' Enumerates a snapshot, so that a Name deleted inside For Each does not end the loop.
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim lstNames As New List(Of Name)
            If objWorkbook.DefinedNames IsNot Nothing Then
                For Each objDefined As DefinedName In objWorkbook.DefinedNames.Elements(Of DefinedName)()
                    lstNames.Add(New Name(objDefined))
                Next
            End If
            Return lstNames.GetEnumerator()
        End Function
    End Class

    Public Class Name
        Private ReadOnly objDefined As DefinedName

        Friend Sub New(ByVal objName As DefinedName)
            objDefined = objName
        End Sub

        Public Sub Delete()
            Dim objParent As OpenXmlElement = objDefined.Parent
            objDefined.Remove()
            ' An empty definedNames element is dropped with its last name.
            If objParent IsNot Nothing AndAlso Not objParent.HasChildren Then
                objParent.Remove()
            End If
        End Sub
    End Class

    ''' <summary>The worksheets of a workbook in tab order (chart sheets are left out).</summary>
    Public Class Sheets
        Private ReadOnly lstSheets As New List(Of Worksheet)

        Friend Sub New(ByVal objBook As Workbook)
            Dim objBookPart As WorkbookPart = objBook.objDoc.WorkbookPart
            For Each objSheet As Sheet In objBookPart.Workbook.Sheets.Elements(Of Sheet)()
                Dim objPart As WorksheetPart = TryCast(objBookPart.GetPartById(objSheet.Id.Value), WorksheetPart)
                If objPart IsNot Nothing Then
                    lstSheets.Add(New Worksheet(objBook, objSheet, objPart))
                End If
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return lstSheets.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return lstSheets(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Interface _Worksheet
        Sub Activate()
    End Interface

    Public Class Worksheet
        Implements _Worksheet

        Friend ReadOnly objBook As Workbook
        Private ReadOnly objSheet As Sheet
        Friend ReadOnly objPart As WorksheetPart

        Friend Sub New(ByVal objWorkbook As Workbook, ByVal objTab As Sheet, ByVal objWorksheetPart As WorksheetPart)
            objBook = objWorkbook
            objSheet = objTab
            objPart = objWorksheetPart
        End Sub

        ''' <summary>Makes this sheet the active tab, the only selected one, and the sheet of ActiveWindow.</summary>
        Public Sub Activate() Implements _Worksheet.Activate
            Dim objWorkbook As OX.Workbook = objBook.objDoc.WorkbookPart.Workbook
            If objWorkbook.BookViews Is Nothing Then
                objWorkbook.BookViews = New BookViews()
            End If
            Dim objView As WorkbookView = objWorkbook.BookViews.GetFirstChild(Of WorkbookView)()
            If objView Is Nothing Then
                objView = objWorkbook.BookViews.AppendChild(New WorkbookView())
            End If
            objView.ActiveTab = CUInt(objWorkbook.Sheets.Elements(Of Sheet)().ToList().IndexOf(objSheet))

            For Each objOther As WorksheetPart In objBook.objDoc.WorkbookPart.WorksheetParts
                Dim objSheetView As SheetView = SheetViewOf(objOther)
                If objOther Is objPart Then
                    objSheetView.TabSelected = True
                Else
                    objSheetView.TabSelected = Nothing
                End If
            Next
            objBook.objApp.objActiveSheet = Me
        End Sub

        ''' <summary>All cells of the sheet.</summary>
        Public Function Cells() As Range
            Return New Range(Me, Nothing)
        End Function

        Public Function Range(ByVal Cell1 As Object) As Range
            Return New Range(Me, CStr(Cell1))
        End Function

        ''' <summary>The first view of a sheet; one is made where the sheet has none.</summary>
        Friend Shared Function SheetViewOf(ByVal objWorksheetPart As WorksheetPart) As SheetView
            Dim objWorksheet As OX.Worksheet = objWorksheetPart.Worksheet
            If objWorksheet.SheetViews Is Nothing Then
                objWorksheet.SheetViews = New SheetViews()
            End If
            Dim objView As SheetView = objWorksheet.SheetViews.GetFirstChild(Of SheetView)()
            If objView Is Nothing Then
                objView = objWorksheet.SheetViews.AppendChild(New SheetView With {.WorkbookViewId = 0UI})
            End If
            Return objView
        End Function
    End Class

    Public Class Range
        Private ReadOnly objSheet As Worksheet
        Private ReadOnly strAddress As String

        Friend Sub New(ByVal objWorksheet As Worksheet, ByVal strCell As String)
            objSheet = objWorksheet
            strAddress = strCell
        End Sub

        ' Only the Font of Cells is called: it covers every cell of the sheet.
        Public Function Font() As Font
            Return New Font(objSheet)
        End Function

        ''' <summary>The cell becomes the sheet's active cell and its only selection.</summary>
        Public Sub [Select]()
            Dim objView As SheetView = Worksheet.SheetViewOf(objSheet.objPart)
            objView.RemoveAllChildren(Of Selection)()
            Dim objSelection As New Selection With {.ActiveCell = strAddress, .SequenceOfReferences = New ListValue(Of StringValue) With {.InnerText = strAddress}}
            Dim objPane As Pane = objView.GetFirstChild(Of Pane)()
            If objPane Is Nothing Then
                objView.PrependChild(objSelection)
            Else
                objPane.InsertAfterSelf(objSelection)
            End If
        End Sub
    End Class

    ''' <summary>The font of every cell of a sheet, the empty ones included.</summary>
    Public Class Font
        Private Const MAX_COLUMN As UInteger = 16384UI
        Private ReadOnly objSheet As Worksheet

        Friend Sub New(ByVal objWorksheet As Worksheet)
            objSheet = objWorksheet
        End Sub

        Public WriteOnly Property Name As Object
            Set(ByVal value As Object)
                ' A theme (scheme) font would override the name, so the link to it is dropped.
                Apply(Sub(f)
                          f.FontName = New FontName With {.Val = CStr(value)}
                          f.FontScheme = Nothing
                      End Sub)
            End Set
        End Property

        Public WriteOnly Property Size As Object
            Set(ByVal value As Object)
                Apply(Sub(f) f.FontSize = New FontSize With {.Val = CDbl(value)})
            End Set
        End Property

        ' Each cell format used on the sheet is copied with a changed copy of its font, the rest
        ' of the format kept, and cells, formatted rows and columns are pointed at the copy.
        ' Columns that have no col element get one, so that empty cells take the font too.
        Private Sub Apply(ByVal actChange As Action(Of OX.Font))
            Dim objStylesheet As Stylesheet = objSheet.objBook.Stylesheet()
            Dim dicXf As New Dictionary(Of UInteger, UInteger)
            Dim fncXf As Func(Of UInt32Value, UInt32Value) =
                Function(uintOld)
                    Dim uintXf As UInteger = If(uintOld Is Nothing, 0UI, uintOld.Value)
                    If Not dicXf.ContainsKey(uintXf) Then
                        Dim objXf As CellFormat = CType(objStylesheet.CellFormats.Elements(Of CellFormat)().ElementAt(CInt(uintXf)).CloneNode(True), CellFormat)
                        Dim uintFont As UInteger = If(objXf.FontId Is Nothing, 0UI, objXf.FontId.Value)
                        Dim objFont As OX.Font = CType(objStylesheet.Fonts.Elements(Of OX.Font)().ElementAt(CInt(uintFont)).CloneNode(True), OX.Font)
                        actChange(objFont)
                        objXf.FontId = IndexOrAdd(objStylesheet.Fonts, objFont)
                        objXf.ApplyFont = True
                        dicXf(uintXf) = IndexOrAdd(objStylesheet.CellFormats, objXf)
                    End If
                    Return dicXf(uintXf)
                End Function

            Dim objWorksheet As OX.Worksheet = objSheet.objPart.Worksheet
            Dim objData As SheetData = objWorksheet.GetFirstChild(Of SheetData)()
            For Each objCell As Cell In objData.Descendants(Of Cell)()
                objCell.StyleIndex = fncXf(objCell.StyleIndex)
            Next
            For Each objRow As Row In objData.Elements(Of Row)()
                If objRow.CustomFormat IsNot Nothing AndAlso objRow.CustomFormat.Value Then
                    objRow.StyleIndex = fncXf(objRow.StyleIndex)
                End If
            Next

            Dim objColumns As Columns = objWorksheet.GetFirstChild(Of Columns)()
            If objColumns Is Nothing Then
                objColumns = objData.InsertBeforeSelf(New Columns())
            End If
            Dim objFormat As SheetFormatProperties = objWorksheet.GetFirstChild(Of SheetFormatProperties)()
            Dim dblWidth As Double = If(objFormat Is Nothing OrElse objFormat.DefaultColumnWidth Is Nothing, 8.43, objFormat.DefaultColumnWidth.Value)
            Dim fncNew As Func(Of UInteger, UInteger, Column) =
                Function(uintMin, uintMax) New Column With {.Min = uintMin, .Max = uintMax, .Width = dblWidth, .Style = fncXf(Nothing)}
            Dim uintNext As UInteger = 1UI
            For Each objColumn As Column In objColumns.Elements(Of Column)().ToList()
                objColumn.Style = fncXf(objColumn.Style)
                If objColumn.Min.Value > uintNext Then
                    objColumn.InsertBeforeSelf(fncNew(uintNext, objColumn.Min.Value - 1UI))
                End If
                uintNext = objColumn.Max.Value + 1UI
            Next
            If uintNext <= MAX_COLUMN Then
                objColumns.AppendChild(fncNew(uintNext, MAX_COLUMN))
            End If
        End Sub

        ' The index of an equal element in the list, else of the element appended to it.
        Private Shared Function IndexOrAdd(ByVal objList As OpenXmlElement, ByVal objNew As OpenXmlElement) As UInteger
            Dim lstItems As List(Of OpenXmlElement) = objList.ChildElements.ToList()
            Dim intIndex As Integer = lstItems.FindIndex(Function(e) e.OuterXml = objNew.OuterXml)
            If intIndex < 0 Then
                objList.AppendChild(objNew)
                intIndex = lstItems.Count
                objList.SetAttribute(New OpenXmlAttribute("count", String.Empty, CStr(intIndex + 1)))
            End If
            Return CUInt(intIndex)
        End Function
    End Class

    ''' <summary>The window of the sheet last activated.</summary>
    Public Class Window
        Private ReadOnly objSheet As Worksheet

        Friend Sub New(ByVal objWorksheet As Worksheet)
            objSheet = objWorksheet
        End Sub

        Public WriteOnly Property Zoom As Object
            Set(ByVal value As Object)
                Dim objView As SheetView = Worksheet.SheetViewOf(objSheet.objPart)
                objView.ZoomScale = CUInt(value)
                If objView.ZoomScaleNormal IsNot Nothing Then
                    objView.ZoomScaleNormal = CUInt(value)
                End If
            End Set
        End Property
    End Class

End Namespace
