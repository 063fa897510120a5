' Stand-in for Microsoft Excel and its interop assembly, which need Windows and COM: the Excel
' instance and its Workbooks collection. NPOI opens the file; there is no window on screen.
Imports System.IO
Imports NPOI.SS.UserModel

''' <summary>
''' The Excel instance. It keeps the workbook that was opened last as the active one.
''' </summary>
Public Class Application
    Private _Workbooks As Workbooks
    Friend ActiveWorkbook As Workbook

    Public Sub New()
        Me._Workbooks = New Workbooks(Me)
    End Sub

    Public Property Visible As Boolean

    Public Property DisplayAlerts As Boolean

    Public ReadOnly Property Workbooks() As Workbooks
        Get
            Return Me._Workbooks
        End Get
    End Property

    ''' <summary>
    ''' The window of the active workbook, which shows its active sheet.
    ''' </summary>
    Public ReadOnly Property ActiveWindow() As Window
        Get
            Return New Window(Me.ActiveWorkbook.Book)
        End Get
    End Property
End Class

Public Class Workbooks
    Private app As Application

    Friend Sub New(ByVal a_App As Application)
        Me.app = a_App
    End Sub

    ''' <summary>
    ''' Reads the whole .xls or .xlsx into memory, so that SaveAs may write to the same path.
    ''' Password decrypts an encrypted workbook; a wrong or missing one throws, as in Excel.
    ''' The other arguments steer Excel's prompts and the write-reservation password, which
    ''' NPOI does not have.
    ''' </summary>
    Public Function Open(ByVal a_Filename As String, _
                         Optional ByVal UpdateLinks As Object = Nothing, _
                         Optional ByVal [ReadOnly] As Object = Nothing, _
                         Optional ByVal Format As Object = Nothing, _
                         Optional ByVal Password As Object = Nothing, _
                         Optional ByVal WriteResPassword As Object = Nothing, _
                         Optional ByVal IgnoreReadOnlyRecommended As Object = Nothing, _
                         Optional ByVal Origin As Object = Nothing, _
                         Optional ByVal Delimiter As Object = Nothing, _
                         Optional ByVal Editable As Object = Nothing, _
                         Optional ByVal Notify As Object = Nothing, _
                         Optional ByVal Converter As Object = Nothing, _
                         Optional ByVal AddToMru As Object = Nothing, _
                         Optional ByVal Local As Object = Nothing, _
                         Optional ByVal CorruptLoad As Object = Nothing) As Workbook
        Dim data As New MemoryStream(File.ReadAllBytes(a_Filename))
        Dim pw As String = If(String.IsNullOrEmpty(Password), Nothing, Password)
        Me.app.ActiveWorkbook = New Workbook(Me.app, WorkbookFactory.Create(data, pw, False))
        Return Me.app.ActiveWorkbook
    End Function
End Class
