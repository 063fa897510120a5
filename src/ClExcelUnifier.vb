' Opens Excel workbooks through COM automation in a hidden Excel instance and resets the view of
' each visible worksheet: it scrolls to the top-left, selects A1, and applies one view mode and
' zoom level. It then saves each book back to its own path. The constructor fixes the zoom and
' view mode for every later Execute call. Execute loads the book into the shared book field, which
' UnifySheet relies on together with the window that Activate brings forward. The Finally block
' closes and releases the book whether or not saving worked, and can restore the file's original
' last-write time.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Public Class ClExcelUnifier
    ''' <summary>
    ''' Zoom percentage applied to the active window of every visible sheet.
    ''' </summary>
    Private zoom As Integer
    Private isPageBreakPreview As Boolean

    Private xls As Excel.Application
    Private book As Excel.Workbook

    Public Sub New(ByVal a_Zoom As Integer, ByVal a_IsPageBreakPreview As Boolean)

        zoom = a_Zoom
        isPageBreakPreview = a_IsPageBreakPreview
        xls = New Excel.Application
        xls.Visible = False

    End Sub

    Private Function IsExcelFile(ByVal a_Filename As String) As Boolean

        ' Lower-casing makes "Book.XLSX" match; only the .xls and .xlsx extensions are accepted.
        Dim fileExt As String = Path.GetExtension(a_Filename).ToLower()
        If fileExt = ".xls" Or fileExt = ".xlsx" Then _
            Return True
        Return False

    End Function

    Private Sub OpenBook(ByVal a_XlsFilename As String, ByVal a_PwReading As String)

        ' UpdateLinks 0 keeps external links from being refreshed, and the reading password also
        ' serves as the write-reservation password.
        book = xls.Workbooks.Open(a_XlsFilename, _
                                  UpdateLinks:=0, _
                                  ReadOnly:=False, _
                                  Format:=Type.Missing, _
                                  Password:=a_PwReading, _
                                  WriteResPassword:=a_PwReading, _
                                  IgnoreReadOnlyRecommended:=True, _
                                  Origin:=Type.Missing, _
                                  Delimiter:=Type.Missing, _
                                  Editable:=Type.Missing, _
                                  Notify:=False, _
                                  Converter:=Type.Missing, _
                                  AddToMru:=Type.Missing, _
                                  Local:=Type.Missing, _
                                  CorruptLoad:=Type.Missing)

    End Sub

    ''' <summary>
    ''' Returns False without opening anything for a non-Excel extension, or when any step inside
    ''' the Try throws; it returns True only after SaveAs completes.
    ''' </summary>
    Public Function Execute(ByVal a_XlsFilename As String, ByVal a_PwReading As String, ByVal a_PwSaving As String, ByVal a_HoldTimestamp As Boolean) As Boolean

        If IsExcelFile(a_XlsFilename) Then
            Call OpenBook(a_XlsFilename, a_PwReading)
        Else
            Return False
        End If

        ' Captured before the save so that the Finally block can put it back.
        Dim origTimestamp As DateTime = File.GetLastWriteTime(a_XlsFilename)

        Try
            ' Worksheets holds no chart sheets, so those keep their views.
            For Each sheet As Excel.Worksheet In book.Worksheets
                Call UnifySheet(sheet)
            Next

            ' Selecting the first sheet, a worksheet or a chart sheet, last makes it the active
            ' sheet when the saved file is reopened.
            book.Sheets(1).Select()
            ' Suppresses the overwrite confirmation that SaveAs would otherwise raise for the
            ' existing file.
            xls.DisplayAlerts = False
            book.SaveAs(a_XlsFilename, Password:=a_PwSaving)

            Return True
        Catch ex As Exception
            Return False
        Finally
            Try
                ' SaveChanges False discards nothing useful after a successful SaveAs, and it
                ' leaves the file as it was when an earlier step failed.
                book.Close(SaveChanges:=False)
            Finally
                ' The inner Finally makes sure the reference is released and the timestamp
                ' restored even if Close throws.
                If Marshal.IsComObject(book) Then _
                    Marshal.ReleaseComObject(book)
                book = Nothing
                ' Runs after Close so that Excel has finished writing; setting the time earlier
                ' would be overwritten by the save.
                If a_HoldTimestamp Then _
                    File.SetLastWriteTime(a_XlsFilename, origTimestamp)
            End Try
        End Try

    End Function

    Private Sub UnifySheet(ByRef a_Sheet As Excel.Worksheet)

        ' Hidden and very-hidden sheets are skipped because Activate and Select need a visible
        ' sheet.
        If Not a_Sheet.Visible = Excel.XlSheetVisibility.xlSheetVisible Then _
            Exit Sub

        ' Activating first makes ActiveWindow show this sheet, so the window settings below apply
        ' to it.
        a_Sheet.Activate()
        xls.ActiveWindow.ScrollColumn = 1
        xls.ActiveWindow.ScrollRow = 1
        a_Sheet("A1").Select()
        xls.ActiveWindow.View = IIf(isPageBreakPreview, Excel.XlWindowView.xlPageBreakPreview, Excel.XlWindowView.xlNormalView)
        xls.ActiveWindow.Zoom = zoom

    End Sub

    ''' <summary>
    ''' Builds a three-column row of marker, path and status text. The checks run in order and the
    ''' first failing one sets the status, so "*" is given only to Excel files that are neither
    ''' hidden nor read-only.
    ''' </summary>
    Public Shared Function filenameToListViewItem(ByVal a_Filename As String) As ListViewItem

        Dim subItems() As String = Nothing
        If Not ClFileStatus.IsExcelFile(a_Filename) Then
            subItems = {"-", a_Filename, "ExcelBook以外"}
        ElseIf ClFileStatus.IsHiddenFile(a_Filename) Then
            subItems = {"-", a_Filename, "隠しファイル"}
        ElseIf ClFileStatus.IsReadOnly(a_Filename) Then
            subItems = {"-", a_Filename, "読取専用ファイル"}
        Else
            subItems = {"*", a_Filename, "待機中"}
        End If
        Return New ListViewItem(subItems)

    End Function




End Class
