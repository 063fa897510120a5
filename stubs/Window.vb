' Stand-in for Microsoft Excel's interop assembly: the window of a workbook. What Excel shows on
' screen is written into the active sheet's view: an .xlsx keeps it on the sheetView, an .xls on
' its WINDOW2 record.
Imports NPOI.HSSF.UserModel
Imports NPOI.OpenXmlFormats.Spreadsheet
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel

Public Enum XlWindowView
    xlNormalView = 1
    xlPageBreakPreview = 2
End Enum

Public Class Window
    Private sheet As ISheet

    Friend Sub New(ByVal a_Book As IWorkbook)
        Me.sheet = a_Book.GetSheetAt(a_Book.ActiveSheetIndex)
    End Sub

    ''' <summary>
    ''' The column shown at the left, counted from 1.
    ''' </summary>
    Public WriteOnly Property ScrollColumn() As Integer
        Set(ByVal value As Integer)
            If TypeOf Me.sheet Is XSSFSheet Then
                Dim topLeft As New CellReference(If(Me.SheetView().topLeftCell, "A1"))
                Me.SheetView().topLeftCell = New CellReference(topLeft.Row, value - 1).FormatAsString()
            Else
                CType(Me.sheet, HSSFSheet).Sheet.WindowTwo.LeftCol = value - 1
            End If
        End Set
    End Property

    ''' <summary>
    ''' The row shown at the top, counted from 1.
    ''' </summary>
    Public WriteOnly Property ScrollRow() As Integer
        Set(ByVal value As Integer)
            If TypeOf Me.sheet Is XSSFSheet Then
                Dim topLeft As New CellReference(If(Me.SheetView().topLeftCell, "A1"))
                Me.SheetView().topLeftCell = New CellReference(value - 1, topLeft.Col).FormatAsString()
            Else
                CType(Me.sheet, HSSFSheet).Sheet.WindowTwo.TopRow = value - 1
            End If
        End Set
    End Property

    Public WriteOnly Property View() As XlWindowView
        Set(ByVal value As XlWindowView)
            Dim isPageBreakPreview As Boolean = (value = XlWindowView.xlPageBreakPreview)
            If TypeOf Me.sheet Is XSSFSheet Then
                Me.SheetView().view = If(isPageBreakPreview, ST_SheetViewType.pageBreakPreview, ST_SheetViewType.normal)
            Else
                CType(Me.sheet, HSSFSheet).Sheet.WindowTwo.SavedInPageBreakPreview = isPageBreakPreview
            End If
        End Set
    End Property

    ''' <summary>
    ''' A percentage, for example 85 means 85%.
    ''' </summary>
    Public WriteOnly Property Zoom() As Integer
        Set(ByVal value As Integer)
            Me.sheet.SetZoom(value)
        End Set
    End Property

    Private Function SheetView() As CT_SheetView
        Return CType(Me.sheet, XSSFSheet).GetCTWorksheet().sheetViews.GetSheetViewArray(0)
    End Function
End Class
