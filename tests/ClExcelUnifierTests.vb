Imports NPOI.HSSF.Record
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing.Chart
Imports Xunit

''' <summary>
''' ClExcelUnifier as BtnExecuteClick uses it, on workbooks made with NPOI in a temporary folder.
''' </summary>
Public Class ClExcelUnifierTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own random
    ''' folder, created by the constructor and removed again by Dispose.
    ''' </summary>
    Private folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Me.folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The delete is recursive, so it also removes every book that a test or the unifier wrote
        ' into the folder.
        Directory.Delete(Me.folder, True)
    End Sub

    ''' <summary>
    ''' Three sheets, the second hidden, the last active; each scrolled to C10 and zoomed to 150%.
    ''' </summary>
    Private Function MakeBook(ByVal a_Ext As String) As String
        ' An extension of ".xls" selects HSSF and any other extension selects XSSF, so the file's
        ' content matches the name it is written under.
        Dim book As IWorkbook = If(a_Ext = ".xls", New HSSFWorkbook(), New XSSFWorkbook())
        For i As Integer = 0 To 2
            Dim sheet As ISheet = book.CreateSheet("S" & i)
            ' Row 20 and column 5 count from zero, so this is cell F21, the same cell that is made
            ' active on the next line.
            sheet.CreateRow(20).CreateCell(5).SetCellValue(i)
            sheet.ActiveCell = New CellAddress("F21")
            sheet.SetZoom(150)
            If TypeOf sheet Is XSSFSheet Then
                ' An .xlsx keeps its scroll position in the first sheetView's topLeftCell, which
                ' is where Window.ScrollRow and ScrollColumn write.
                CType(sheet, XSSFSheet).GetCTWorksheet().sheetViews.GetSheetViewArray(0).topLeftCell = "C10"
            Else
                ' ShowInPane takes the zero-based top row and then the left column, so (9, 2) puts
                ' C10 at the top left of the WINDOW2 record.
                CType(sheet, HSSFSheet).ShowInPane(9, 2)
            End If
        Next
        ' Sheet 1 is hidden so that the tests can check that it still has F21, C10 and 150% after
        ' Execute runs.
        book.SetSheetHidden(1, SheetState.Hidden)
        ' The last sheet is both active and selected here, so the asserts can show that Execute
        ' moves both to sheet 0.
        book.SetActiveSheet(2)
        book.SetSelectedTab(2)
        Dim filename As String = Path.Combine(Me.folder, "book" & a_Ext)
        Using fs As New FileStream(filename, FileMode.Create)
            book.Write(fs)
        End Using
        Return filename
    End Function

    ''' <summary>
    ''' The active cell, the top-left cell, whether in page-break preview, and the zoom.
    ''' </summary>
    Private Shared Function ViewOf(ByVal a_Sheet As ISheet) As String
        Dim topLeft As String, pageBreak As Boolean, zoom As Integer
        If TypeOf a_Sheet Is XSSFSheet Then
            Dim view = CType(a_Sheet, XSSFSheet).GetCTWorksheet().sheetViews.GetSheetViewArray(0)
            topLeft = view.topLeftCell
            pageBreak = (view.view = NPOI.OpenXmlFormats.Spreadsheet.ST_SheetViewType.pageBreakPreview)
            zoom = view.zoomScale
        Else
            Dim sheet = CType(a_Sheet, HSSFSheet).Sheet
            ' WINDOW2 holds the zero-based top row and left column, and CellReference formats them
            ' as text such as "C10", the same form the .xlsx branch reads.
            topLeft = New CellReference(sheet.WindowTwo.TopRow, sheet.WindowTwo.LeftCol).FormatAsString()
            pageBreak = sheet.WindowTwo.SavedInPageBreakPreview
            ' &HA0 is the SCL record, which holds the zoom.
            Dim scl = CType(sheet.FindFirstRecordBySid(&HA0S), SCLRecord)
            ' SCL stores the zoom as a fraction, so multiplying by 100 before the integer division
            ' gives a percentage: 17/20 gives 1700 \ 20 = 85.
            zoom = scl.Numerator * 100 \ scl.Denominator
        End If
        ' Join writes the Boolean as "True" or "False", which is why the asserts build their
        ' expected text with & a_PageBreak.
        Return String.Join(" ", a_Sheet.ActiveCell, topLeft, pageBreak, zoom)
    End Function

    Private Shared Function Open(ByVal a_Filename As String, Optional ByVal a_Password As String = Nothing) As IWorkbook
        Using fs As New FileStream(a_Filename, FileMode.Open, FileAccess.Read)
            ' Without a password, an encrypted file throws here, and ExecuteReadsAndSetsPasswords
            ' depends on that.
            Return WorkbookFactory.Create(fs, a_Password, True)
        End Using
    End Function

    <Theory>
    <InlineData(".xlsx", True)>
    <InlineData(".xls", False)>
    Public Sub ExecuteUnifiesEveryVisibleSheet(ByVal a_Ext As String, ByVal a_PageBreak As Boolean)
        Dim filename As String = Me.MakeBook(a_Ext)

        ' Judging by the other tests, the arguments are the read password, the save password and
        ' whether to keep the timestamp; 85 and a_PageBreak are the zoom and view that every
        ' visible sheet should get.
        Assert.True(New ClExcelUnifier(85, a_PageBreak).Execute(filename, "", "", False))

        Dim book As IWorkbook = Open(filename)
        Assert.Equal(0, book.ActiveSheetIndex)
        Assert.True(book.GetSheetAt(0).IsSelected)
        Assert.False(book.GetSheetAt(2).IsSelected)
        ' A visible sheet ends with A1 as its active cell and A1 at its top left, with the
        ' requested view and 85%, where it began at F21, C10 and 150.
        Assert.Equal("A1 A1 " & a_PageBreak & " 85", ViewOf(book.GetSheetAt(0)))
        Assert.Equal("A1 A1 " & a_PageBreak & " 85", ViewOf(book.GetSheetAt(2)))
        Assert.True(book.IsSheetHidden(1))
        Assert.Equal("F21 C10 False 150", ViewOf(book.GetSheetAt(1)))
    End Sub

    <Fact>
    Public Sub ExecuteUnifiesBooksWithChartSheets()
        Dim filename As String = Path.Combine(Me.folder, "chart.xlsx")
        ' EPPlus builds the book here, with chart sheet C0 moved to index 0 and tab 1, the
        ' worksheet, active.
        Using package As New ExcelPackage(New FileInfo(filename))
            package.Workbook.Worksheets.Add("S1").Cells("A1").Value = 1
            package.Workbook.Worksheets.AddChart("C0", eChartType.ColumnClustered).Chart.Series.Add("S1!A1", "S1!A1")
            package.Workbook.Worksheets.MoveToStart("C0")
            package.Workbook.View.ActiveTab = 1
            package.Save()
        End Using

        Assert.True(New ClExcelUnifier(85, True).Execute(filename, "", "", False))

        Dim book As IWorkbook = Open(filename)
        Assert.Equal(0, book.ActiveSheetIndex)
        ' Sheet 1 is the worksheet; it must be unified even though sheet 0 is a chart sheet.
        Assert.Equal("A1 A1 True 85", ViewOf(book.GetSheetAt(1)))
    End Sub

    <Fact>
    Public Sub ExecuteLeavesOtherFilesAlone()
        Dim filename As String = Path.Combine(Me.folder, "note.txt")
        File.WriteAllText(filename, "text")

        ' Only False is expected for a file that is not a workbook; the next line checks that the
        ' file's content was left as it was.
        Assert.False(New ClExcelUnifier(85, True).Execute(filename, "", "", False))
        Assert.Equal("text", File.ReadAllText(filename))
    End Sub

    <Fact>
    Public Sub ExecuteKeepsTheTimestampOnlyWhenAsked()
        Dim filename As String = Me.MakeBook(".xlsx")
        Dim before As New DateTime(2020, 1, 2, 3, 4, 5)
        ' A fixed past time is used because a new save cannot produce the same value.
        File.SetLastWriteTime(filename, before)
        Dim unifier As New ClExcelUnifier(85, True)

        Assert.True(unifier.Execute(filename, "", "", True))
        Assert.Equal(before, File.GetLastWriteTime(filename))
        Assert.True(unifier.Execute(filename, "", "", False))
        Assert.NotEqual(before, File.GetLastWriteTime(filename))
    End Sub

    <Fact>
    Public Sub ExecuteReadsAndSetsPasswords()
        Dim filename As String = Me.MakeBook(".xlsx")
        Dim unifier As New ClExcelUnifier(85, True)

        Assert.True(unifier.Execute(filename, "", "secret", False))
        Assert.ThrowsAny(Of Exception)(Function() Open(filename))
        Assert.Equal("A1 A1 True 85", ViewOf(Open(filename, "secret").GetSheetAt(0)))

        ' A wrong read password is expected to throw out of Execute rather than return False.
        Assert.ThrowsAny(Of Exception)(Function() unifier.Execute(filename, "wrong", "", False))
        ' The right read password with an empty save password rewrites the book without
        ' encryption, and all three sheets are still there.
        Assert.True(unifier.Execute(filename, "secret", "", False))
        Assert.Equal(3, Open(filename).NumberOfSheets)

        ' No served package encrypts an .xls, so that row reads 失敗.
        Assert.False(unifier.Execute(Me.MakeBook(".xls"), "", "secret", False))
    End Sub
End Class
