' Stand-in for Microsoft Excel's interop assembly: a worksheet, a chart sheet and a cell range,
' kept in NPOI.
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Public Enum XlSheetVisibility
    xlSheetVisible = -1
    xlSheetHidden = 0
End Enum

Public Class Worksheet
    Private book As IWorkbook
    Private index As Integer

    Friend Sub New(ByVal a_Book As IWorkbook, ByVal a_Index As Integer)
        Me.book = a_Book
        Me.index = a_Index
    End Sub

    ''' <summary>
    ''' A very hidden sheet also reads as hidden.
    ''' </summary>
    Public ReadOnly Property Visible() As XlSheetVisibility
        Get
            If Me.book.IsSheetHidden(Me.index) Or Me.book.IsSheetVeryHidden(Me.index) Then _
                Return XlSheetVisibility.xlSheetHidden
            Return XlSheetVisibility.xlSheetVisible
        End Get
    End Property

    ''' <summary>
    ''' Makes this the active and only selected sheet. A hidden sheet throws, as in Excel.
    ''' </summary>
    Public Sub Activate()
        If Not Me.Visible = XlSheetVisibility.xlSheetVisible Then _
            Throw New InvalidOperationException("A hidden sheet cannot be activated.")
        Me.book.SetActiveSheet(Me.index)
        Me.book.SetSelectedTab(Me.index)
    End Sub

    Public Sub [Select]()
        Me.Activate()
    End Sub

    ''' <summary>
    ''' The cell range at a reference such as "A1".
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal a_Cell As String) As Range
        Get
            Return New Range(Me.book.GetSheetAt(Me.index), a_Cell)
        End Get
    End Property
End Class

''' <summary>
''' A chart sheet. Only Select is called on it.
''' </summary>
Public Class Chart
    Private sheet As Worksheet

    Friend Sub New(ByVal a_Sheet As Worksheet)
        Me.sheet = a_Sheet
    End Sub

    Public Sub [Select]()
        Me.sheet.Activate()
    End Sub
End Class

Public Class Range
    Private sheet As ISheet
    Private address As String

    Friend Sub New(ByVal a_Sheet As ISheet, ByVal a_Address As String)
        Me.sheet = a_Sheet
        Me.address = a_Address
    End Sub

    ''' <summary>
    ''' Makes the range's first cell the sheet's active cell.
    ''' </summary>
    Public Sub [Select]()
        Me.sheet.ActiveCell = New CellAddress(New CellReference(Me.address))
    End Sub
End Class
