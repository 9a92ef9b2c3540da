' Lists running processes and dragged-in .exe or .dll files in a ListView, with each one's path,
' PID, priority, file size and version resource fields, and can export that table to CSV. The data
' lives in the shared parallel arrays below, indexed 1 to ProcessCounter with slot 0 left empty. A
' refresh runs three steps in order, because each reads what the one before wrote: ProcessGetProc
' rebuilds the arrays from Process.GetProcesses, VersionGetProc fills the size and version columns
' from each path, and ListViewSet adds one row per entry. Dropped files append entries to the same
' arrays and rows. Helper methods pass their results back through shared scalar fields instead of
' return values.
Imports System.IO
Imports System.Text

Public Class ProcessVersionInfoExplorer
    ' モジュール変数を定義
    Public Shared ProcessName() As String                                       ''イメージ名'File.exe'
    Public Shared ProcessPath() As String                                       ''イメージパス＋イメージ名'C:\windows\System32\File.exe'
    Public Shared ProcessID() As String                                         'プロセス番号'9999'
    Public Shared ProcesPriority() As String                                    '優先度'9999'
    Public Shared ProcessFileSize() As String                                   'ファイルサイズ'9999'
    Public Shared ProcessFileDescription() As String                            ''説明'
    Public Shared ProcessFileVersion() As String                                ''ファイルバージョン'1.0.0'
    Public Shared ProcessCompanyName() As String                                ''会社名'Microsoft Corporation'
    Public Shared ProcessLanguage() As String                                   ''言語'0411'
    Public Shared ProcessOriginalFilename() As String                           ''正式ファイル名'File.exe.mui'
    Public Shared ProcessProductVersion() As String                             ''製品バージョン'6.3.9600.16612'
    Public Shared ProcessProductName() As String                                ''製品名'Microsoft Windows Operating System'
    Public Shared ProcessInternalName() As String                               ''内部名'File.exe'
    ''' <summary>
    ''' Highest used index in the arrays, which equals the number of entries because slot 0 is never
    ''' filled; for example, three listed processes give arrays of length 4.
    ''' </summary>
    Public Shared ProcessCounter As Integer                                     '実行中のプロセス数'9999'
    ''' <summary>
    ''' Set for each process in ProcessGetProc: 1 when the process has a main window handle, 0
    ''' otherwise.
    ''' </summary>
    Public Shared ApplicationFlag As Integer                                    'フラグ'9999'
    ''' <summary>
    ''' The fields from here down are scratch results written by ProcessModuleGet, ProcessIDGet,
    ''' ProcessPriorityGet, StatusNameGet and FileSizeGetProc and read by the caller right after the
    ''' call; an empty string, or 0 for the size, means the lookup failed.
    ''' </summary>
    Public Shared ProcessItemMainModuleFileName As String                       ''プロセスのファイルパス＋イメージ名'C:\windows\System32\File.exe'
    Public Shared ProcessItemMainModule As String                               ''プロセスのイメージ名'File.exe'
    Public Shared ProcessItemId As String                                       ''プロセスの番号'9999'
    Public Shared ProcessItemPriority As String                                 ''プロセスの優先度'9999'
    Public Shared StatusName As String                                          ''ステータス'
    Public Shared GetFileSize As Long                                           ''ファイルサイズを取得する'9999'

    ''' <summary>
    ''' Builds the first table with the same three-step sequence as the refresh button; no clear is
    ''' needed because the list starts empty.
    ''' </summary>
    Private Sub ProcessVersionInfoExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ロード時に開始

        ' プロセス数の初期化
        ProcessCounter = 0

        ' プロセスの取得と列挙
        Call ProcessGetProc()

        ' バージョン情報の取得
        Call VersionGetProc()

        ' ListView表示
        Call ListViewSet()

        ' メッセージを表示
        ToolStripStatusLabel1.Text = "表示されました"

    End Sub

    Private Sub ProcessVersionInfoExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    ''' <summary>
    ''' Rebuilds the arrays from scratch, keeping only processes whose main module path, ID and
    ''' priority class can all be read. The first ReDim without Preserve discards earlier entries,
    ''' including dropped files, so the ListView must be cleared before rows are added again.
    ''' </summary>
    Public Sub ProcessGetProc()
        ' プロセスの取得制御

        'プロセス数の初期化
        ProcessCounter = 0

        'プロセスの配列数を調整
        ReDim Me.ProcessName(ProcessCounter)                                    'イメージ名'999.exe'
        ReDim Me.ProcessPath(ProcessCounter)                                    'イメージパス＋イメージ名'C:\windows\System32\999.exe'
        ReDim Me.ProcessID(ProcessCounter)                                      'プロセス番号'9999'
        ReDim Me.ProcesPriority(ProcessCounter)                                 '優先度'9999'
        ReDim Me.ProcessFileSize(ProcessCounter)                                'ファイルサイズ'9999'
        ReDim Me.ProcessFileDescription(ProcessCounter)                         '説明'
        ReDim Me.ProcessFileVersion(ProcessCounter)                             'ファイルバージョン'1.0.0'
        ReDim Me.ProcessCompanyName(ProcessCounter)                             '会社名'Microsoft Corporation'
        ReDim Me.ProcessLanguage(ProcessCounter)                                '言語'0411'
        ReDim Me.ProcessOriginalFilename(ProcessCounter)                        '正式ファイル名'999.exe.mui'
        ReDim Me.ProcessProductVersion(ProcessCounter)                          '製品バージョン'6.3.9600.16612'
        ReDim Me.ProcessProductName(ProcessCounter)                             '製品名'Microsoft Windows Operating System'
        ReDim Me.ProcessInternalName(ProcessCounter)                            '内部名'999.exe'

        'すべてのプロセスを取得
        Dim myProcess As Process
        For Each myProcess In Process.GetProcesses()

            'SystemとIdle プロセスは除外します
            If myProcess.ProcessName = "System" Or myProcess.ProcessName = "Idle" Then
                myProcess.Dispose()
                Continue For
            End If

            'プロセスのMainWindowHandleが0でない場合
            'プロセスに関連付けられたウィンドウが存在する場合
            If Not IntPtr.Zero.Equals(myProcess.MainWindowHandle) Then
                'アプリケーションの識別フラグを立てる
                ApplicationFlag = 1
            Else
                ApplicationFlag = 0
            End If

            'プロセスのイメージ名を取得する
            Call ProcessModuleGet(myProcess)

            'プロセスのイメージ名を取得を取得出来ていて
            If ProcessItemMainModuleFileName <> "" Then

                'イメージパスが先頭４文字の場合「\??\」が付く場合があるので除去'
                If Strings.Left(ProcessItemMainModuleFileName, 4) = "\??\" Then
                    ' Example: "\??\C:\Windows\x.exe" has length 20, so the right 16 characters
                    ' "C:\Windows\x.exe" remain, a form that Path.GetFileName and the later
                    ' FileInfo and version lookups can use.
                    ProcessItemMainModuleFileName = Strings.Right(ProcessItemMainModuleFileName, Len(ProcessItemMainModuleFileName) - 4)
                End If

                'プロセスのイメージ名を取得するする
                ProcessItemMainModule = IO.Path.GetFileName(ProcessItemMainModuleFileName)

                'プロセス番号を取得するする
                Call ProcessIDGet(myProcess)

                'プロセス優先度を取得するする
                Call ProcessPriorityGet(myProcess)

                'プロセス番号・プロセス優先度を取得出来ていて
                If ProcessItemId <> "" And ProcessItemPriority <> "" Then

                    'プロセス数に加算
                    ProcessCounter = ProcessCounter + 1

                    'プロセスの配列数を調整
                    ReDim Preserve Me.ProcessName(ProcessCounter)                           'イメージ名'999.exe'
                    ' The counter was just incremented, so growing every column to the new upper
                    ' bound with Preserve keeps earlier entries and opens one slot at index
                    ' ProcessCounter.
                    ReDim Preserve Me.ProcessPath(ProcessCounter)                           'イメージパス＋イメージ名'C:\windows\System32\999.exe'
                    ReDim Preserve Me.ProcessID(ProcessCounter)                             'プロセス番号'9999'
                    ReDim Preserve Me.ProcesPriority(ProcessCounter)                        '優先度'9999'
                    ReDim Preserve Me.ProcessFileSize(ProcessCounter)                       'ファイルサイズ'9999'
                    ReDim Preserve Me.ProcessFileDescription(ProcessCounter)                '説明'
                    ReDim Preserve Me.ProcessFileVersion(ProcessCounter)                    'ファイルバージョン'1.0.0'
                    ReDim Preserve Me.ProcessCompanyName(ProcessCounter)                    '会社名'Microsoft Corporation'
                    ReDim Preserve Me.ProcessLanguage(ProcessCounter)                       '言語'0411'
                    ReDim Preserve Me.ProcessOriginalFilename(ProcessCounter)               '正式ファイル名'999.exe.mui'
                    ReDim Preserve Me.ProcessProductVersion(ProcessCounter)                 '製品バージョン'6.3.9600.16612'
                    ReDim Preserve Me.ProcessProductName(ProcessCounter)                    '製品名'Microsoft Windows Operating System'
                    ReDim Preserve Me.ProcessInternalName(ProcessCounter)                   '内部名'999.exe'

                    '取得した内容をセットする
                    ProcessName(ProcessCounter) = ProcessItemMainModule
                    ' Only name, path, ID and priority are set here; the size and version columns
                    ' of this slot stay empty until VersionGetProc runs.
                    ProcessPath(ProcessCounter) = ProcessItemMainModuleFileName
                    ProcessID(ProcessCounter) = ProcessItemId
                    ProcesPriority(ProcessCounter) = ProcessItemPriority
                End If
            End If

            'プロセスのハンドルを解放する
            myProcess.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Reads the full executable path of the main module into ProcessItemMainModuleFileName. Any
    ''' exception, such as access being denied, leaves it as the empty string, which ProcessGetProc
    ''' takes as the signal to skip that process.
    ''' </summary>
    Public Sub ProcessModuleGet(ByVal ThisProcess As Process)
        ' 実行中のプロセスを識別する

        'プロセス・モジュールを取得失敗した時の戻り値
        ProcessItemMainModuleFileName = ""                                          'プロセスのファイルパス＋イメージ名'C:\windows\System32\File.exe'
        ProcessItemMainModule = ""                                                  'プロセスのイメージ名'File.exe'

        'すべてのモジュールはthisProcess.Modules.Iteam(n)でアクセス可能
        Dim myProcessModule As ProcessModule
        Try
            myProcessModule = ThisProcess.MainModule                                'プロセスのファイル名、ファイルパスを取得する
            ProcessItemMainModuleFileName = myProcessModule.FileName                'プロセスのファイル名、ファイルパス'C:\Windows\System32\999.exe'
        Catch ex As Exception
            ProcessItemMainModuleFileName = ""                                      'プロセスの取得ができない場合は初期化
            If Err.Number <> 5 Then
                ProcessItemMainModuleFileName = ""                                  'Error 5(アクセスが拒否されました。)を除いて初期化
            End If
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Writes the process ID as decimal text to ProcessItemId, or leaves it empty if reading Id
    ''' throws.
    ''' </summary>
    Public Sub ProcessIDGet(ByVal ThisProcess As Process)
        ' プロセス番号を取得

        'プロセス番号を取得失敗した時の戻り値
        ProcessItemId = ""

        'プロセス番号を取得する
        Try
            ProcessItemId = ThisProcess.Id.ToString
        Catch ex As Exception
            ProcessItemId = ""
            Exit Sub
        End Try

    End Sub

    Public Sub ProcessPriorityGet(ByVal ThisProcess As Process)
        ' プロセス優先度を取得

        'プロセス優先度を取得失敗した時の戻り値
        ProcessItemPriority = ""

        'プロセス優先度を取得する
        Try
            ' Assigning the ProcessPriorityClass enum to a String stores its numeric value, for
            ' example "32" for Normal, which is the form StatusNameGet matches on; if reading
            ' PriorityClass throws, the empty string stays.
            ProcessItemPriority = ThisProcess.PriorityClass
        Catch ex As Exception
            ProcessItemPriority = ""
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the drag only when it carries file paths; the extension filter is applied later in
    ''' the drop handler.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        ' ドラッグエンター

        ' オブジェクトのフォーマットを確認（この場合、ファイルドロップかどうか
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            ' データの種類ファイルの場合、ドラッグされてきたファイルの処理を許可
            e.Effect = DragDropEffects.All

        Else
            ' それ以外の場合は、ドラッグ＆ドロップを無効にする
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Appends each dropped .exe or .dll as a new entry after the existing ones and adds its row at
    ''' once, leaving the process entries already listed untouched.
    ''' </summary>
    Private Sub ListView1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        ' ドラッグドロップ

        ' ドロップされたデータをファイルの配列として読み込む
        Dim Strings As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        Dim StringsNumber As Integer
        Dim StringsFlag As Integer = 0
        ' A path needs more than four characters so that a name comes before the extension (".exe"
        ' alone is rejected, "a.exe" passes), and its last four characters are compared in lower
        ' case, so ".EXE" and ".Dll" also match.
        For StringsNumber = 0 To Strings.Length - 1                                 'ドロップされた内容を読む回数なのでループ

            ' ドロップされたファイル（フルパス）をリストボックスへセット

            '５以上
            If Len(Strings(StringsNumber)) > 4 Then

                'ファイルが「.exe」か「.dll」の場合
                If LCase(Microsoft.VisualBasic.Right(Strings(StringsNumber), 4)) = ".exe" Or _
                   LCase(Microsoft.VisualBasic.Right(Strings(StringsNumber), 4)) = ".dll" Then

                    'プロセス数に加算
                    ProcessCounter = ProcessCounter + 1

                    'プロセスの配列数を調整
                    ReDim Preserve Me.ProcessName(ProcessCounter)                           'イメージ名'999.exe'
                    ReDim Preserve Me.ProcessPath(ProcessCounter)                           'イメージパス＋イメージ名'C:\windows\System32\999.exe'
                    ReDim Preserve Me.ProcessID(ProcessCounter)                             'プロセス番号'9999'
                    ReDim Preserve Me.ProcesPriority(ProcessCounter)                        '優先度'9999'
                    ReDim Preserve Me.ProcessFileSize(ProcessCounter)                       'ファイルサイズ'9999'
                    ReDim Preserve Me.ProcessFileDescription(ProcessCounter)                '説明'
                    ReDim Preserve Me.ProcessFileVersion(ProcessCounter)                    'ファイルバージョン'1.0.0'
                    ReDim Preserve Me.ProcessCompanyName(ProcessCounter)                    '会社名'Microsoft Corporation'
                    ReDim Preserve Me.ProcessLanguage(ProcessCounter)                       '言語'0411'
                    ReDim Preserve Me.ProcessOriginalFilename(ProcessCounter)               '正式ファイル名'999.exe.mui'
                    ReDim Preserve Me.ProcessProductVersion(ProcessCounter)                 '製品バージョン'6.3.9600.16612'
                    ReDim Preserve Me.ProcessProductName(ProcessCounter)                    '製品名'Microsoft Windows Operating System'
                    ReDim Preserve Me.ProcessInternalName(ProcessCounter)                   '内部名'999.exe'

                    'プロセスのイメージ名を取得するする
                    ProcessName(ProcessCounter) = IO.Path.GetFileName(Strings(StringsNumber))
                    ProcessPath(ProcessCounter) = Strings(StringsNumber)
                    ' "Drag" and "Drop" fill the PID and priority columns as markers of a dropped
                    ' file; StatusNameGet maps "Drop" to itself, so the priority column shows it.
                    ProcessID(ProcessCounter) = "Drag"
                    ProcesPriority(ProcessCounter) = "Drop"

                    'バージョン下位情報を取得
                    Call FileSizeGetProc(ProcessCounter)                            'ファイルサイズを取得する
                    ' FileSizeGetProc returns 0 both for an unreadable file and for a truly empty
                    ' one, and in either case the column is left blank.
                    If GetFileSize = 0 Then                                         'ファイルサイズが０の時
                        ProcessFileSize(ProcessCounter) = ""                        'ファイルサイズを空にする

                    Else                                                            'ファイルサイズが０以外の時
                        ProcessFileSize(ProcessCounter) = CStr(GetFileSize)         'ファイルサイズを取得する
                    End If

                    ' Reads the version resource of the dropped path into this slot before the row
                    ' is built from it; ListViewAdd then uses row index ProcessCounter - 1, which
                    ' is the next free row only while the ListView holds one row per earlier
                    ' entry.
                    Call VersionDetailGetProc(ProcessCounter)

                    'リストビューを表示する
                    Call ListViewAdd(ProcessCounter)

                    ' Set once any path was accepted, so the status text changes only when at
                    ' least one row was added.
                    StringsFlag = 1
                End If
            End If
        Next

        If StringsFlag = 1 Then
            ToolStripStatusLabel1.Text = "追加表示されました"
        End If

    End Sub

    ''' <summary>
    ''' Stores the length in bytes of the file at ProcessPath(i) in GetFileSize, and falls back to 0
    ''' when the path is missing, inaccessible or otherwise throws.
    ''' </summary>
    Public Sub FileSizeGetProc(ByVal i As Integer)
        ' ファイルサイズを取得

        'ファイルサイズの初期化
        Try
            '指定するファイルの情報を取得する
            Dim FileSizeGet As New IO.FileInfo(ProcessPath(i))

            'ファイルサイズを取得する
            GetFileSize = FileSizeGet.Length
        Catch ex As Exception
            GetFileSize = 0                                                         'ファイルサイズの初期化
        End Try

    End Sub

    ''' <summary>
    ''' Fills the size and version columns for entries 1 to ProcessCounter; with no entries, nothing
    ''' is touched.
    ''' </summary>
    Public Sub VersionGetProc()
        ' バージョン情報の取得制御

        'プロセス数が1位上の時
        If ProcessCounter <> 0 Then

            'プロセス数でループ
            For i As Integer = 1 To ProcessCounter

                'バージョン下位情報を取得
                Call FileSizeGetProc(i)                                             'ファイルサイズを取得する
                ' Uses the same rule as for dropped files: a 0 from FileSizeGetProc is shown as an
                ' empty cell rather than "0".
                If GetFileSize = 0 Then                                             'ファイルサイズが０の時
                    ProcessFileSize(i) = ""                                         'ファイルサイズを空にする
                Else                                                                'ファイルサイズが０以外の時
                    ProcessFileSize(i) = CStr(GetFileSize)                          'ファイルサイズを取得する
                End If
                Call VersionDetailGetProc(i)                                        'プロセスのバージョン情報を取得

            Next i

        End If
    End Sub

    ''' <summary>
    ''' Copies eight version-resource strings of the file at ProcessPath(i) into slot i; if
    ''' GetVersionInfo throws, for example because the file no longer exists, all eight are set to
    ''' empty strings instead.
    ''' </summary>
    Public Sub VersionDetailGetProc(ByVal i As Integer)
        ' バージョン情報の取得

        Try
            'バージョン情報の取得
            Dim VersionInfo As System.Diagnostics.FileVersionInfo
            VersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(ProcessPath(i))

            'ファイルの説明
            ProcessFileDescription(i) = VersionInfo.FileDescription
            'ファイルのバージョン
            ProcessFileVersion(i) = VersionInfo.FileVersion
            '会社名
            ProcessCompanyName(i) = VersionInfo.CompanyName
            'ファイルの言語方式
            ProcessLanguage(i) = VersionInfo.Language
            '本来のファイル名
            ProcessOriginalFilename(i) = VersionInfo.OriginalFilename
            '製品のバージョン
            ProcessProductVersion(i) = VersionInfo.ProductVersion
            '製品の名前
            ProcessProductName(i) = VersionInfo.ProductName
            '内部名
            ProcessInternalName(i) = VersionInfo.InternalName

        Catch ex As Exception
            ProcessFileDescription(i) = ""                                          'ファイルの説明
            ProcessFileVersion(i) = ""                                              'ファイルのバージョン
            ProcessCompanyName(i) = ""                                              '会社名
            ProcessLanguage(i) = ""                                                 'ファイルの言語方式
            ProcessOriginalFilename(i) = ""                                         '本来のファイル名
            ProcessProductVersion(i) = ""                                           '製品のバージョン
            ProcessProductName(i) = ""                                              '製品の名前
            ProcessInternalName(i) = ""                                             '内部名

        End Try

    End Sub

    ''' <summary>
    ''' Adds rows for entries 1 to ProcessCounter in order, so row k - 1 holds entry k; callers
    ''' clear the ListView first when rows already exist.
    ''' </summary>
    Public Sub ListViewSet()
        ' ListView表示

        'プロセス数が1位上の時
        If ProcessCounter <> 0 Then

            'プロセス数でループ
            For i As Integer = 1 To ProcessCounter

                'リストビューを表示する
                Call ListViewAdd(i)

            Next i
        End If

    End Sub

    ''' <summary>
    ''' Adds entry i as row i - 1, turning the 1-based array index into the ListView's 0-based one,
    ''' and passes the same number as the image index. The SubItems calls below address the row by
    ''' that index, so they reach the new row only if the list held exactly i - 1 rows beforehand;
    ''' the sub-item order must match the columns and the CSV header.
    ''' </summary>
    Public Sub ListViewAdd(ByVal i As Integer)
        ' ListView表示

        '配列数を０オリジンにする
        Dim inumber As Integer = i - 1

        'ListView
        With Me.ListView1

            'nameの項目の表示
            .Items.Add(Me.ProcessName(i), inumber)

            '詳細リストに表示
            .Items.Item(inumber).SubItems.Add(Me.ProcessPath(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessID(i))
            ' StatusNameGet returns its result through the shared StatusName, so it must run right
            ' before StatusName is read.
            StatusNameGet(Me.ProcesPriority(i))
            .Items.Item(inumber).SubItems.Add(StatusName)
            .Items.Item(inumber).SubItems.Add(Me.ProcessFileSize(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessFileDescription(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessFileVersion(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessCompanyName(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessLanguage(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessOriginalFilename(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessProductVersion(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessProductName(i))
            .Items.Item(inumber).SubItems.Add(Me.ProcessInternalName(i))

        End With
    End Sub

    ''' <summary>
    ''' Clears the rows first so the rebuilt entries map to row indices 0 to ProcessCounter - 1
    ''' again, then repeats the load sequence; dropped files are lost because ProcessGetProc resets
    ''' the arrays.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) _
                              Handles Button1.Click

        'メッセージを表示
        ToolStripStatusLabel1.Text = "取得中"

        'リストビューの消去
        ListView1.Items.Clear()

        'プロセス起動情報を取得する
        Call ProcessGetProc()

        'バージョン情報の取得
        Call VersionGetProc()

        ' ListView表示
        Call ListViewSet()

        'メッセージを表示
        ToolStripStatusLabel1.Text = "表示されました"

    End Sub

    ''' <summary>
    ''' Exports every entry now in the arrays, regardless of selection, to a CSV file chosen through
    ''' a save dialog.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs) _
                          Handles Button2.Click

        '「ファイル名を付けて保存」ダイアログボックスを表示する
        'ダイアログボックスを開く
        Dim sfd As New SaveFileDialog()

        'はじめのファイル名を指定する
        'はじめに「ファイル名」で表示される文字列を指定する
        sfd.FileName = "新しいファイル.csv"

        '[ファイルの種類]に表示される選択肢を指定する
        sfd.Filter = _
            "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        'タイトルを設定する
        sfd.Title = "保存先を選択してください"

        '最後に「開く」または「保存」を選択したフォルダを復元する
        sfd.RestoreDirectory = True

        '既に存在するファイル名を指定したとき警告する
        'デフォルトでTrueなので指定する必要ないかも
        sfd.OverwritePrompt = True
        'ファイルが存在しないときに警告する
        'デフォルトでTrueなので指定する必要ないかも
        sfd.CheckPathExists = True

        'ダイアログを表示する
        If sfd.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき、選択されたファイル名を表示する

            'CSVタイトル行の書込み書込み
            Dim SaveProcessData As String = ""
            ' The header names the thirteen columns in the same order as the ListView sub-items
            ' and the data rows built below.
            SaveProcessData = SaveProcessData & """イメージ名"",""パス"",""PID"",""優先度"",""ファイルサイズ"",""説明"",""ファイルバージョン"",""会社名"",""言語"",""正式ファイル名"",""製品バージョン"",""製品名"",""内部名""" & vbCrLf

            Dim i As Integer
            For i = 1 To ProcessCounter
                'ステータス
                Call StatusNameGet(Me.ProcesPriority(i))

                ' Each field is wrapped in double quotes and any quote inside it is doubled, so a
                ' description such as 5" drive becomes "5"" drive". PID, priority label and size
                ' are not escaped because they hold digits, fixed labels or the Drag/Drop markers.
                SaveProcessData = SaveProcessData & """" & Replace(Me.ProcessName(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessPath(i), """", """""") & _
                                                    """,""" & Me.ProcessID(i) & _
                                                    """,""" & StatusName & _
                                                    """,""" & Me.ProcessFileSize(i) & _
                                                    """,""" & Replace(Me.ProcessFileDescription(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessFileVersion(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessCompanyName(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessLanguage(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessOriginalFilename(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessProductVersion(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessProductName(i), """", """""") & _
                                                    """,""" & Replace(Me.ProcessInternalName(i), """", """""") & """" & vbCrLf
            Next i

            ' ファイル新規作成
            Try
                ' The whole text is built in memory and written in one call with append set to
                ' False, which replaces any existing file, and it is encoded as Shift_JIS.
                My.Computer.FileSystem.WriteAllText(sfd.FileName, SaveProcessData, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
            Catch ex As Exception
                '保存できない時は理由を表示する
                ToolStripStatusLabel1.Text = ex.Message
                ' On failure, the exception message stays in the status bar and the success
                ' message below is skipped.
                Exit Sub
            End Try

            'メッセージを表示
            ToolStripStatusLabel1.Text = "保存されました"

        End If
    End Sub

    ''' <summary>
    ''' Maps the numeric text of a ProcessPriorityClass value to a Japanese label in the shared
    ''' StatusName; "Drop" passes through for dropped files, and any other input gives an empty
    ''' label.
    ''' </summary>
    Public Sub StatusNameGet(ByVal SelecterCode As String)
        ' ステータス
        Select Case SelecterCode
            ' In ProcessPriorityClass, 256 is RealTime, 128 High, 32768 AboveNormal, 32 Normal,
            ' 16384 BelowNormal and 64 Idle, and the cases follow that order.
            Case "256"                                                             'リアルタイム
                StatusName = "リアルタイム"

            Case "128"                                                             '高
                StatusName = "高"

            Case "32768"                                                           '通常以上
                StatusName = "通常以上"

            Case "32"                                                              '通常
                StatusName = "通常"

            Case "16384"                                                           '通常以下
                StatusName = "通常以下"

            Case "64"                                                              '低
                StatusName = "低"

            Case "Drop"
                StatusName = "Drop"

            Case Else
                StatusName = ""

        End Select

    End Sub

End Class
