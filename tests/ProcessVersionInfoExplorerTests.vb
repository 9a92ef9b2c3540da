' フォームの Shared フィールドを共有するため、テストは並列に走らせない
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ProcessVersionInfoExplorerTests
    Implements IDisposable

    ' プログラムと同じくフォームを表示して（Load が走る）、その部品を使う
    Private ReadOnly Explorer As New ProcessVersionInfoExplorer
    Private ReadOnly List As ListView
    Private ReadOnly Status As ToolStripItem

    Public Sub New()
        ' Showing the form runs its Load handler, so by the time the controls are looked up below,
        ' the list is already filled with one row per running process.
        Explorer.Show()
        List = CType(Explorer.Controls("ListView1"), ListView)
        ' The status label sits inside the StatusStrip's Items rather than the form's Controls, so
        ' it is found in two steps.
        Status = CType(Explorer.Controls("StatusStrip1"), StatusStrip).Items("ToolStripStatusLabel1")
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for every test, so closing here gives each test its own freshly
    ''' loaded form.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Explorer.Close()
    End Sub

    <Fact>
    Public Sub Start_ListsRunningProcesses()
        Assert.Equal(ProcessVersionInfoExplorer.ProcessCounter, List.Items.Count)
        Dim own = Row(CStr(Process.GetCurrentProcess().Id))
        Assert.NotNull(own)
        ' Each row has 13 cells: image name, path, PID, priority, size and eight version-info
        ' fields.
        Assert.Equal(13, own.SubItems.Count)
        Assert.Equal(Path.GetFileName(own.SubItems(1).Text), own.Text)
        Assert.NotEqual("", own.SubItems(3).Text)
        ' The priority cell must hold the name that StatusNameGet gives for this process's own
        ' PriorityClass.
        Assert.Equal(OwnPriorityName(), own.SubItems(3).Text)
        Assert.Equal(CStr(New FileInfo(own.SubItems(1).Text).Length), own.SubItems(4).Text)
        Assert.Equal("表示されました", Status.Text)
    End Sub

    <Fact>
    Public Sub Refresh_RebuildsFromProcessesAlone()
        ' A dropped row is added first so the refresh can be checked to throw it away.
        Drop(GetType(ProcessVersionInfoExplorer).Assembly.Location)
        ' This process starts after the form loaded, so its row can only come from the refresh
        ' rereading the process list.
        Using sleeper = Process.Start(New ProcessStartInfo("sleep", "30") With {.UseShellExecute = False})
            Click("Button1")
            sleeper.Kill()
            Assert.Equal(ProcessVersionInfoExplorer.ProcessCounter, List.Items.Count)
            ' Dropped rows carry "Drag" in the PID column, so no match means the refresh kept only
            ' process rows.
            Assert.Null(Row("Drag"))
            Assert.NotNull(Row(CStr(sleeper.Id)))
            Assert.Equal("表示されました", Status.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Drop_AppendsExeAndDllRowsOnly()
        Dim before = List.Items.Count
        Dim exe = GetType(ProcessVersionInfoExplorer).Assembly.Location
        Dim missing = "/nonexistent/MISSING.DLL"

        ' ファイルのドロップだけを受け付ける
        Assert.Equal(DragDropEffects.All, Raise("OnDragEnter", New DataObject(DataFormats.FileDrop, {exe})))
        ' The handler sets Copy-free None for anything that is not a file list.
        Assert.Equal(DragDropEffects.None, Raise("OnDragEnter", New DataObject(DataFormats.Text, exe)))

        ' 対象外のファイルだけならば追加されず、ステータスもそのまま
        Drop("/tmp/memo.txt", ".exe")
        Assert.Equal(before, List.Items.Count)
        Assert.Equal("表示されました", Status.Text)

        ' Only exe and MISSING.DLL qualify, which gives the +2; the uppercase .DLL shows the
        ' extension test ignores case.
        Drop(exe, "/tmp/memo.txt", missing, ".exe")
        Assert.Equal(before + 2, List.Items.Count)
        Assert.Equal(ProcessVersionInfoExplorer.ProcessCounter, List.Items.Count)
        Assert.Equal("追加表示されました", Status.Text)

        Dim info = FileVersionInfo.GetVersionInfo(exe)
        Assert.NotEqual("", info.FileVersion)
        Assert.Equal({Path.GetFileName(exe), exe, "Drag", "Drop", CStr(New FileInfo(exe).Length),
                      info.FileDescription, info.FileVersion, info.CompanyName, info.Language,
                      info.OriginalFilename, info.ProductVersion, info.ProductName, info.InternalName},
                     Cells(List.Items(before)))
        ' 読めないファイルはサイズもバージョン情報も空になる
        Assert.Equal({"MISSING.DLL", missing, "Drag", "Drop", "", "", "", "", "", "", "", "", ""},
                     Cells(List.Items(before + 1)))
    End Sub

    <Fact>
    Public Sub CsvExport_WritesEveryRowAsShiftJis()
        Dim csvPath = Path.Combine(Path.GetTempPath(), "ProcessVersionInfoExplorer-test.csv")
        File.Delete(csvPath)
        SaveCsv(csvPath)

        ' Splitting on CRLF with empty entries removed keeps a trailing line break from counting
        ' as a row.
        Dim lines = Encoding.GetEncoding("Shift_JIS").GetString(File.ReadAllBytes(csvPath)).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("""イメージ名"",""パス"",""PID"",""優先度"",""ファイルサイズ"",""説明"",""ファイルバージョン"",""会社名"",""言語"",""正式ファイル名"",""製品バージョン"",""製品名"",""内部名""", lines(0))
        ' One header line plus one line per counted row.
        Assert.Equal(ProcessVersionInfoExplorer.ProcessCounter + 1, lines.Length)
        ' Builds the quoted fragment ","PID","priority"," so the match proves the two cells sit
        ' side by side in the CSV.
        Dim pidAndPriority = """,""" & Process.GetCurrentProcess().Id & """,""" & OwnPriorityName() & ""","""
        Assert.Contains(lines, Function(line) line.Contains(pidAndPriority))
        Assert.Equal("保存されました", Status.Text)
        File.Delete(csvPath)

        ' 書けない場所を選んでも落ちず、保存されたとは表示しない
        SaveCsv(Path.Combine(Path.GetTempPath(), "ProcessVersionInfoExplorer-missing", "test.csv"))
        Assert.NotEqual("保存されました", Status.Text)
    End Sub

    <Fact>
    Public Sub StatusNameGet_NamesEachPriorityNumber()
        ' Each pair is code=expected name; "Drop" passes through unchanged and an unknown code
        ' gives an empty name.
        For Each pair In {"256=リアルタイム", "128=高", "32768=通常以上", "32=通常", "16384=通常以下", "64=低", "Drop=Drop", "999="}
            Dim codeAndName = pair.Split("="c)
            Explorer.StatusNameGet(codeAndName(0))
            Assert.Equal(codeAndName(1), ProcessVersionInfoExplorer.StatusName)
        Next
    End Sub

    Private Function Row(pid As String) As ListViewItem
        ' Matches on the PID cell, which holds "Drag" for dropped rows.
        Return List.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item) item.SubItems(2).Text = pid)
    End Function

    Private Function Cells(item As ListViewItem) As IEnumerable(Of String)
        Return item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(cell) cell.Text)
    End Function

    Private Function OwnPriorityName() As String
        Explorer.StatusNameGet(CStr(Process.GetCurrentProcess().PriorityClass))
        Return ProcessVersionInfoExplorer.StatusName
    End Function

    Private Sub Click(name As String)
        CType(Explorer.Controls(name), Button).PerformClick()
    End Sub

    ' 保存ダイアログが開いたら、ファイル名を入れて保存ボタンを押す
    Private Sub SaveCsv(csvPath As String)
        ' This is a WinForms Timer, so Tick runs on the UI thread while Button2's click waits
        ' inside the dialog's message loop.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form).ToList()
                    ' The save dialog is the only other open form with an AcceptButton.
                    If dialog IsNot Explorer AndAlso dialog.AcceptButton IsNot Nothing Then
                        ' Stopping first keeps later ticks from answering the dialog a second
                        ' time.
                        answer.Stop()
                        ' The file name box is found by its default text.
                        FindText(dialog, "新しいファイル.csv").Text = csvPath
                        dialog.AcceptButton.PerformClick()
                    End If
                Next
            End Sub
        answer.Start()
        Click("Button2")
        answer.Dispose()
    End Sub

    Private Sub Drop(ParamArray names As String())
        Raise("OnDragDrop", New DataObject(DataFormats.FileDrop, names))
    End Sub

    ' リストのドラッグイベントを起こし、決まった効果を返す
    Private Function Raise(method As String, data As DataObject) As DragDropEffects
        ' The effect starts as Copy with All allowed, so the returned value shows what the drag
        ' handler chose.
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
        ' OnDragEnter and OnDragDrop are protected, so reflection calls them on the ListView to
        ' raise the events the form handles.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(List, {args})
        Return args.Effect
    End Function

    ''' <summary>
    ''' Depth-first search that returns the first control with this text, or Nothing.
    ''' </summary>
    Private Function FindText(parent As Control, text As String) As Control
        For Each child As Control In parent.Controls
            If child.Text = text Then Return child
            Dim found = FindText(child, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

End Class
