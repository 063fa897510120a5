' Stand-in for Microsoft Excel's interop assembly: a workbook and its Sheets collection, kept in
' NPOI. SaveAs writes through NPOI, and through EPPlus where a save password encrypts an .xlsx.
Imports System.IO
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel
Imports OfficeOpenXml

Public Class Workbook
    Private app As Application
    Private _Sheets As Sheets
    Private _Worksheets As Sheets
    Friend Book As IWorkbook

    Friend Sub New(ByVal a_App As Application, ByVal a_Book As IWorkbook)
        Me.app = a_App
        Me.Book = a_Book
        Me._Sheets = New Sheets(a_Book, False)
        Me._Worksheets = New Sheets(a_Book, True)
    End Sub

    Public ReadOnly Property Sheets() As Sheets
        Get
            Return Me._Sheets
        End Get
    End Property

    ''' <summary>
    ''' The sheets without the chart sheets. Only For Each is called on it.
    ''' </summary>
    Public ReadOnly Property Worksheets() As Sheets
        Get
            Return Me._Worksheets
        End Get
    End Property

    ''' <summary>
    ''' Writes the workbook in its own format. A non-empty Password sets the read password:
    ''' NPOI cannot encrypt, so EPPlus re-reads NPOI's .xlsx and writes it encrypted. No served
    ''' package encrypts an .xls, so there it throws NotSupportedException.
    ''' </summary>
    Public Sub SaveAs(ByVal a_Filename As String, Optional ByVal Password As Object = Nothing)
        Dim data As New MemoryStream()
        Me.Book.Write(data)
        If String.IsNullOrEmpty(Password) Then
            File.WriteAllBytes(a_Filename, data.ToArray())
        ElseIf TypeOf Me.Book Is XSSFWorkbook Then
            Using package As New ExcelPackage(New MemoryStream(data.ToArray()))
                package.SaveAs(New FileInfo(a_Filename), Password)
            End Using
        Else
            Throw New NotSupportedException("An .xls cannot be saved with a password here.")
        End If
    End Sub

    ''' <summary>
    ''' Nothing is written here, as in Excel with SaveChanges False; there is no prompt to show.
    ''' </summary>
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        Me.Book.Close()
        Me.app.ActiveWorkbook = Nothing
    End Sub
End Class

''' <summary>
''' The sheets of a workbook, counted from 1 as in Excel: a Chart for a chart sheet, else a
''' Worksheet.
''' </summary>
Public Class Sheets
    Implements IEnumerable
    Private book As IWorkbook
    Private onlyWorksheets As Boolean

    Friend Sub New(ByVal a_Book As IWorkbook, ByVal a_OnlyWorksheets As Boolean)
        Me.book = a_Book
        Me.onlyWorksheets = a_OnlyWorksheets
    End Sub

    Default Public ReadOnly Property Item(ByVal a_Index As Integer) As Object
        Get
            Dim sheet As New Worksheet(Me.book, a_Index - 1)
            If TypeOf Me.book.GetSheetAt(a_Index - 1) Is XSSFChartSheet Then _
                Return New Chart(sheet)
            Return sheet
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim list As New List(Of Object)
        For i As Integer = 1 To Me.book.NumberOfSheets
            If Not (Me.onlyWorksheets AndAlso TypeOf Me(i) Is Chart) Then _
                list.Add(Me(i))
        Next
        Return list.GetEnumerator()
    End Function
End Class
