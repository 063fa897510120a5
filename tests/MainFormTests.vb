Imports Xunit

''' <summary>
''' MainForm's own jobs, through the form as the program creates it, in a temporary current folder
''' where it keeps ClXlsUnifier.conf.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    Private folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private oldFolder As String = Directory.GetCurrentDirectory()

    Public Sub New()
        Directory.CreateDirectory(Me.folder)
        ' With the temp folder as the current directory, the settings file that each MainForm
        ' reads and writes stays apart for each test.
        Directory.SetCurrentDirectory(Me.folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The current directory is restored before the delete, because on Windows a folder that is
        ' still the process's current directory cannot be removed.
        Directory.SetCurrentDirectory(Me.oldFolder)
        Directory.Delete(Me.folder, True)
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal a_Form As MainForm, ByVal a_Name As String) As T
        ' Passing True makes the search cover nested containers; index 0 takes the first match and
        ' throws if nothing matches.
        Return CType(a_Form.Controls.Find(a_Name, True)(0), T)
    End Function

    Private Shared Function Label(ByVal a_Form As MainForm, ByVal a_Name As String) As ToolStripItem
        ' Status labels are ToolStripItems and not Controls, so Controls.Find cannot reach them;
        ' they are looked up by name in the strip's Items.
        Return Find(Of StatusStrip)(a_Form, "statusStrip1").Items(a_Name)
    End Function

    Private Shared Sub Drop(ByVal a_Form As MainForm, ByVal ParamArray a_Paths() As String)
        ' The drop handler is called directly with FileDrop data and Nothing as the sender, the
        ' way a real drag would deliver it.
        a_Form.ListView1DragDrop(Nothing, New DragEventArgs(New DataObject(DataFormats.FileDrop, a_Paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None))
    End Sub

    ''' <summary>
    ''' The rows as "mark name status", by file name.
    ''' </summary>
    Private Shared Function Rows(ByVal a_Form As MainForm) As List(Of String)
        Dim list As New List(Of String)
        For Each itm As ListViewItem In Find(Of ListView)(a_Form, "listView1").Items
            ' Column 1 holds a full path; only the file name is kept, so the expected rows do not
            ' depend on the random folder.
            list.Add(itm.SubItems(0).Text & " " & Path.GetFileName(itm.SubItems(1).Text) & " " & itm.SubItems(2).Text)
        Next
        Return list
    End Function

    Private Function MakeFile(ByVal a_Name As String) As String
        Dim filename As String = Path.Combine(Me.folder, a_Name)
        Directory.CreateDirectory(Path.GetDirectoryName(filename))
        File.WriteAllText(filename, "")
        Return filename
    End Function

    <Fact>
    Public Sub DropListsAndClassifiesFiles()
        Me.MakeFile("in/a.xlsx")
        Me.MakeFile("in/b.xls")
        Me.MakeFile("in/c.txt")
        File.SetAttributes(Me.MakeFile("in/d.xlsx"), FileAttributes.ReadOnly)
        ' Together with .f.xlsx, which is also read-only, the expected rows show that a leading
        ' dot is reported as hidden ahead of read-only.
        Me.MakeFile("in/.e.xlsx")
        File.SetAttributes(Me.MakeFile("in/.f.xlsx"), FileAttributes.ReadOnly)
        Me.MakeFile("in/sub/g.xlsx")
        ' The file in sub is listed but h.xlsx under .hidden is not among the expected seven rows,
        ' so the search skips folders whose names start with a dot.
        Me.MakeFile("in/.hidden/h.xlsx")
        Dim expected As New List(Of String) From {"* a.xlsx 待機中", "* b.xls 待機中", "- c.txt ExcelBook以外", _
            "- d.xlsx 読取専用ファイル", "- .e.xlsx 隠しファイル", "- .f.xlsx 隠しファイル", "* g.xlsx 待機中"}
        expected.Sort()

        Using form As New MainForm()
            form.Show()
            Drop(form, Path.Combine(Me.folder, "in"))
            ' The same folder is dropped a second time, and still only seven rows are expected, so
            ' a path that is already listed is not added again.
            Drop(form, Path.Combine(Me.folder, "in"))

            Dim rows As List(Of String) = MainFormTests.Rows(form)
            rows.Sort()
            Assert.Equal(expected, rows)
            Assert.Equal("7 Files.", Label(form, "lblFileCount").Text)
            Assert.True(Find(Of Button)(form, "btnExecute").Enabled)

            Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            ' DragEnter accepts FileDrop data even when it holds no paths, and it refuses plain
            ' text with None.
            form.ListView1DragEnter(Nothing, e)
            Assert.Equal(DragDropEffects.Copy, e.Effect)
            e = New DragEventArgs(New DataObject(DataFormats.Text, "text"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
            form.ListView1DragEnter(Nothing, e)
            Assert.Equal(DragDropEffects.None, e.Effect)
        End Using
        ' A folder that does not exist yields an empty result instead of an exception.
        Assert.Empty(ClFileStatus.GetFilesRecursive(Path.Combine(Me.folder, "missing")))
    End Sub

    <Fact>
    Public Sub ClearButtonsRemoveRows()
        Dim files() As String = {Me.MakeFile("c.txt"), Me.MakeFile("d.txt"), Me.MakeFile("a.xlsx"), _
                                 Me.MakeFile("e.txt"), Me.MakeFile("f.txt"), Me.MakeFile("b.xlsx")}
        Using form As New MainForm()
            form.Show()
            Drop(form, files)
            form.BtnClearNonTargetClick(Nothing, EventArgs.Empty)
            Assert.Equal({"* a.xlsx 待機中", "* b.xlsx 待機中"}, Rows(form))
            ' Dropping the six files again adds back only the four text files, after a and b, in
            ' the order they were dropped, so the rows become a, b, c, d, e, f.
            Drop(form, files)
            Assert.Equal(6, Rows(form).Count)

            Dim list As ListView = Find(Of ListView)(form, "listView1")
            list.Items(0).Selected = True
            list.Items(2).Selected = True
            ' Rows 0 and 2 in that order are a and c, which leaves b, d, e and f.
            form.BtnClearSelectedClick(Nothing, EventArgs.Empty)
            Assert.Equal({"* b.xlsx 待機中", "- d.txt ExcelBook以外", "- e.txt ExcelBook以外", "- f.txt ExcelBook以外"}, Rows(form))

            ' The done label is filled first, so the assert below shows that clearing all rows
            ' also empties it.
            Label(form, "lblFileCountDone").Text = "4 /"
            form.BtnClearAllClick(Nothing, EventArgs.Empty)
            Assert.Empty(Rows(form))
            Assert.Equal("0 Files.", Label(form, "lblFileCount").Text)
            Assert.Equal("", Label(form, "lblFileCountDone").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExecuteWithABadZoomGivesTheControlsBack()
        Using form As New MainForm(), timer As New Timer() With {.Interval = 100}
            ' Answers OK to each message box.
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms
                                           If Not TypeOf f Is MainForm Then f.AcceptButton.PerformClick() : Exit For
                                       Next
                                   End Sub
            form.Show()
            Drop(form, Me.MakeFile("a.xlsx"))
            ' The zoom "x" is not a number; the asserts expect the controls to be enabled again
            ' and the row still in its waiting state.
            Find(Of ComboBox)(form, "cbZoom").Text = "x"
            timer.Start()
            form.BtnExecuteClick(Nothing, EventArgs.Empty)

            Assert.True(Find(Of Button)(form, "btnExecute").Enabled)
            Assert.True(Find(Of ComboBox)(form, "cbZoom").Enabled)
            Assert.True(Find(Of ListView)(form, "listView1").Enabled)
            Assert.Equal({"* a.xlsx 待機中"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsAreSavedOnCloseAndLoadedOnStart()
        Using form As New MainForm()
            form.Show()
            Find(Of RadioButton)(form, "radNormalView").Checked = True
            Find(Of ComboBox)(form, "cbZoom").Text = "120"
            Find(Of TextBox)(form, "txtPassword").Text = "read"
            Find(Of TextBox)(form, "txtPassword2").Text = "save"
            Find(Of CheckBox)(form, "chkHoldTimestamp").Checked = True
            ' Closing the form is what writes the settings; the second form then has to load them
            ' when it starts.
            form.Close()
        End Using
        ' LocalName compares the root name without its namespace.
        Assert.Equal("ClXmlUnifier.ClSettings", XDocument.Load("ClXlsUnifier.conf").Root.Name.LocalName)

        Using form As New MainForm()
            form.Show()
            Assert.True(Find(Of RadioButton)(form, "radNormalView").Checked)
            Assert.False(Find(Of RadioButton)(form, "radPageBreakPreview").Checked)
            Assert.Equal("120", Find(Of ComboBox)(form, "cbZoom").Text)
            Assert.Equal("read", Find(Of TextBox)(form, "txtPassword").Text)
            Dim pwSaving As TextBox = Find(Of TextBox)(form, "txtPassword2")
            Assert.Equal("save", pwSaving.Text)
            Assert.True(Find(Of CheckBox)(form, "chkHoldTimestamp").Checked)

            Dim useSamePw As CheckBox = Find(Of CheckBox)(form, "chkUseSamePw")
            ' While it is checked, the save box copies the read password, becomes read-only and
            ' follows later edits; unchecking it makes the box editable again.
            useSamePw.Checked = True
            Assert.Equal("read", pwSaving.Text)
            Assert.True(pwSaving.ReadOnly)
            Find(Of TextBox)(form, "txtPassword").Text = "new"
            Assert.Equal("new", pwSaving.Text)
            useSamePw.Checked = False
            Assert.False(pwSaving.ReadOnly)
        End Using
    End Sub
End Class
