' Runs batches of shortest-route searches over the start/goal pairs in DataGridView1, exports the
' grid to CSV, and saves and reloads the settings text that fills the speed boxes and type combo
' boxes. Button10 searches each row in turn on the UI thread. Button13 deals the rows round-robin
' into up to five shared task lists and starts one background thread per list. Each thread reports
' progress and completion back through Invoke, and ThreadCompleted copies every list's results
' into the grid once all TaskEndFlg entries are set. Both paths call Dijkstra_SetAllCost once
' before any search, and Button14 stops the threaded run through the locked canceled flag.
Imports System.IO
Imports System.Threading

Namespace MyRouting
Partial Public Class Form1
    Inherits Form

#Region "ルート検索"
    ''' <summary>
    ''' Sequential batch search on the UI thread. For each row it puts the ids from cells 0 and 1
    ''' into m_start and m_goal, runs dijkstra.Dijkstra_SearchRoot and reads the result back from
    ''' the start node's NodeList entry. Rows whose ids are unknown or equal are skipped and keep
    ''' whatever cells 2 to 10 held before.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If (DataGridView1.Rows.Count <= 0) Then
            MessageBox.Show("no data")
            Exit Sub
        End If
        If NodeList.Count = 0 Or NodeConnectList.Count = 0 Then
            MessageBox.Show("node and connect does not exist")
            Exit Sub
        End If

        ' sw times the whole batch; its elapsed value is shown after every row and again at the
        ' end.
        sw.Reset()
        sw.Start()

        ' These four buttons stay disabled for the duration of the loop and are re-enabled only
        ' after it finishes.
        Button6.Enabled = False
        Button7.Enabled = False
        Button10.Enabled = False
        Button13.Enabled = False

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = DataGridView1.Rows.Count
        ProgressBar1.Value = 0
        ProgressBar1.Update()

        ' Running totals cover searched rows only; RsltTime keeps the raw cost and is divided by
        ' 1000 once at the end, as each row's cell 2 is.
        Dim RsltTime As Integer = 0 ' 検索結果（時間）
        Dim RsltDist1 As Integer = 0 ' 検索結果（距離）
        Dim RsltDist2 As Integer = 0 ' 検索結果（距離）

        ' Costs are prepared once for the whole batch, before any per-row search.
        dijkstra.Dijkstra_SetAllCost()
        For i As Integer = 0 To DataGridView1.Rows.Count - 1

            ' m_start and m_goal are form fields, not arguments; Dijkstra_SearchRoot takes no
            ' parameters, so these assignments must come before it.
            m_start = CInt(DataGridView1.Rows(i).Cells(0).Value) ' 開始
            m_goal = CInt(DataGridView1.Rows(i).Cells(1).Value) ' 目的

            ' The results are found by IndexOf in NodeIDList and then used as a NodeList position,
            ' so the two lists are taken to share positions.
            If NodeIDList.Contains(m_start) AndAlso NodeIDList.Contains(m_goal) AndAlso m_start <> m_goal Then ' 指定のノードが含まれ、開始地点と目的地が同じでないならば
                ' After the search the results are read from the start node's entry. Its cost
                ' divided by 1000 goes to cell 2, so a cost of 12345 shows as 12.345. cost1 and
                ' cost2 go to cells 3 and 4, and the start and goal nodes' txt1 to txt3 go to
                ' cells 5 to 10.
                dijkstra.Dijkstra_SearchRoot()

                ' 結果書き込み
                DataGridView1.Rows(i).Cells(2).Value = NodeList(NodeIDList.IndexOf(m_start)).cost / 1000
                DataGridView1.Rows(i).Cells(3).Value = NodeList(NodeIDList.IndexOf(m_start)).cost1
                DataGridView1.Rows(i).Cells(4).Value = NodeList(NodeIDList.IndexOf(m_start)).cost2
                DataGridView1.Rows(i).Cells(5).Value = NodeList(NodeIDList.IndexOf(m_start)).txt1
                DataGridView1.Rows(i).Cells(6).Value = NodeList(NodeIDList.IndexOf(m_start)).txt2
                DataGridView1.Rows(i).Cells(7).Value = NodeList(NodeIDList.IndexOf(m_start)).txt3
                DataGridView1.Rows(i).Cells(8).Value = NodeList(NodeIDList.IndexOf(m_goal)).txt1
                DataGridView1.Rows(i).Cells(9).Value = NodeList(NodeIDList.IndexOf(m_goal)).txt2
                DataGridView1.Rows(i).Cells(10).Value = NodeList(NodeIDList.IndexOf(m_goal)).txt3
                ' 結果書き込み用に加算
                RsltTime = RsltTime + NodeList(NodeIDList.IndexOf(m_start)).cost
                ' Totals add the undivided cost, so two rows with costs 1500 and 2500 give
                ' RsltTime 4000, shown as 4 at the end.
                RsltDist1 = RsltDist1 + NodeList(NodeIDList.IndexOf(m_start)).cost1
                RsltDist2 = RsltDist2 + NodeList(NodeIDList.IndexOf(m_start)).cost2
            End If
            ' 経過表示
            LabelProg.Text = CStr(i + 1) & "/" & CStr(ProgressBar1.Maximum)
            ' The progress label and elapsed time are refreshed for every row, whether it was
            ' searched or skipped.
            RsltSecM.Text = sw.Elapsed.ToString("hh\:mm\:ss")
            RsltMsM.Text = sw.ElapsedMilliseconds
            ProgressBar1.Value = i + 1
            ' Me.Update repaints right away; the loop runs on the UI thread, so without it the
            ' form would not show progress until the loop ends.
            Me.Update()
        Next
        sw.Stop()

        ' The / operator gives a Double, so the displayed total keeps fractions of the raw cost
        ' units.
        RsltTimeM.Text = RsltTime / 1000
        RsltDist1M.Text = RsltDist1
        RsltDist2M.Text = RsltDist2
        RsltSecM.Text = sw.Elapsed.ToString("hh\:mm\:ss")
        RsltMsM.Text = sw.ElapsedMilliseconds

        Button6.Enabled = True
        Button7.Enabled = True
        Button10.Enabled = True
        Button13.Enabled = True

        MessageBox.Show("finished")

    End Sub

    ''' <summary>
    ''' Asks for a target file and writes the whole grid to it through CsvFileSave; cancelling the
    ''' dialog writes nothing.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If DataGridView1.Rows.Count <= 0 Then
            MessageBox.Show("no data")
            Exit Sub
        End If

        Dim p_sfd As New SaveFileDialog

        p_sfd.FileName = "output.csv"
        p_sfd.InitialDirectory = Directory.GetCurrentDirectory()
        p_sfd.Filter = "CSVLファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        p_sfd.FilterIndex = 1
        p_sfd.Title = "select file"
        p_sfd.RestoreDirectory = True
        ' The dialog asks before replacing an existing file, because CsvFileSave truncates it
        ' rather than appending.
        p_sfd.OverwritePrompt = True
        p_sfd.CheckPathExists = True

        If p_sfd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        CsvFileSave(p_sfd.FileName)
        MessageBox.Show("Saved(" & p_sfd.FileName & ")")

    End Sub

    ''' <summary>
    ''' Writes a header row and then one line per grid row in Shift_JIS, replacing any earlier
    ''' content. Every field is wrapped in double quotes and the fields are separated by commas.
    ''' </summary>
    Private Sub CsvFileSave(ByVal SaveFileName As String)
        Using p_sw As New StreamWriter(SaveFileName, False, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
            Dim i, j As Integer
            Dim ss1 As String
            ' p_comma closes the current field's quote and adds the separator, and the last field
            ' ends with p_kakku alone, so a row holding a and b is written as "a","b".
            Dim p_kakku As String = """"
            Dim p_comma As String = """," ' カンマで区切る

            Dim s1 As String = ""
            ss1 = ""

            '----- 見出し行
            With DataGridView1
                For i = 0 To .Columns.Count - 1
                    s1 = .Columns(i).HeaderText
                    'ダブルクォートを二度つづけにする
                    If s1.IndexOf(""""c) > -1 Then
                        s1 = s1.Replace("""", """""")
                    End If

                    If (i = .Columns.Count - 1) Then
                        ss1 = ss1 & p_kakku & s1 & p_kakku
                    Else
                        ss1 = ss1 & p_kakku & s1 & p_comma
                    End If
                Next
                p_sw.WriteLine(ss1)

                ' データ部
                DataGridView1.AllowUserToAddRows = False

                For j = 0 To .RowCount - 1
                    ss1 = ""
                    For i = 0 To .Columns.Count - 1
                        ' An empty cell is written as an empty quoted field "".
                        If .Item(i, j).Value Is Nothing Then
                            s1 = ""
                        Else
                            s1 = .Item(i, j).Value.ToString
                        End If
                        'ダブルクォートを二度つづけにする
                        If s1.IndexOf(""""c) > -1 Then
                            s1 = s1.Replace("""", """""")
                        End If
                        If (i = .Columns.Count - 1) Then
                            ss1 = ss1 & p_kakku & s1 & p_kakku
                        Else
                            ss1 = ss1 & p_kakku & s1 & p_comma
                        End If
                    Next
                    p_sw.WriteLine(ss1)
                Next
            End With
        End Using

    End Sub
#End Region

    ''' <summary>
    ''' Asks for confirmation, clears the table through DeleteTable, and then redraws the picture,
    ''' the map and the status panel.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        Dim res = MessageBox.Show("Really Delete?", "Delete" _
            , MessageBoxButtons.OKCancel _
            , MessageBoxIcon.Exclamation _
            , MessageBoxDefaultButton.Button2)
        ' Only Cancel stops the delete; any other answer falls through to it.
        If res = System.Windows.Forms.DialogResult.Yes Then
        ElseIf res = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' The redraw comes after DeleteTable so the picture and the status text reflect the table
        ' as it stands after the delete.
        Call DeleteTable()
        Call LoadPic()
        Call DrawAll()
        LevelZoom.Text = VScrollBar2.Value
        Call JyokyoRefresh()

        MsgBox("finished")

    End Sub

    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' Applies the zoom maximum typed in SetZoom; Integer.Parse throws if the text is not a
        ' whole number.
        ZoomMax = Integer.Parse(SetZoom.Text)
        ' Dropping Maximum to 1 first makes the scroll bar pull Value, and any higher Minimum,
        ' down to 1, so the new maximum starts from the low end instead of an old position.
        VScrollBar2.Maximum = 1
        VScrollBar2.Maximum = ZoomMax
        ' ZoomCurrent is copied after BarSetHV2 so it matches whatever Value that call leaves.
        Call BarSetHV2()
        ZoomCurrent = VScrollBar2.Value
    End Sub

    ''' <summary>
    ''' Writes the editor text to Setting.txt and reads it straight back, so the parsed speeds and
    ''' combo items follow the text just saved.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim res = MessageBox.Show("Overwrite?", "Save" _
            , MessageBoxButtons.OKCancel _
            , MessageBoxIcon.Exclamation _
            , MessageBoxDefaultButton.Button2)
        ' As with the delete button, only Cancel stops the overwrite.
        If res = System.Windows.Forms.DialogResult.Yes Then
        ElseIf res = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' Reloading is what applies the edits; saving alone changes only the file.
        Call SettingFileSave()
        Call SettingFileLoad()
        MessageBox.Show("Reloaded")

    End Sub

    ' setting.txtに書き込み
    Private Sub SettingFileSave()
        ' The relative path resolves against the current working directory, and the file is
        ' overwritten, not appended, in Shift_JIS.
        Dim filepath As String = "Setting.txt"

        Dim file As New System.IO.StreamWriter(filepath, False, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
        file.Write(SettingText.Text)
        file.Close()
    End Sub

    ' setting.txtを読み込み
    Private Sub SettingFileLoad()
        ' Shows Setting.txt in SettingText and then parses it line by line. Each line is tested
        ' against every known key prefix: the speed keys set Speed01 to Speed03, and the type keys
        ' add items to Node1_type, Nc_type and Node1_Txt2.
        Dim str As String
        Dim filepath As String = "Setting.txt"
        Dim buf, buf1 As String
        ' fileの全部を一つの文字列に読み込む
        Dim file As New System.IO.StreamReader(filepath, System.Text.Encoding.GetEncoding("shift_jis"))
        ' The first pass copies the file verbatim into the editor. The second pass below parses that
        ' text line by line, so no file stays open if a line does not parse.
        buf = file.ReadToEnd()
        SettingText.Text = buf
        file.Close()

        ' fileをコンボボックスに読み込む
        Dim file1 As New System.IO.StringReader(buf)
        ' The three combo boxes are emptied first, so a reload replaces their items instead of
        ' adding duplicates.
        Node1_type.Items.Clear()
        Nc_type.Items.Clear()
        Node1_Txt2.Items.Clear()
        While file1.Peek() >= 0
            buf = file1.ReadLine()
            str = "speed01="
            ' A line must be longer than its key, so a key with nothing after the equals sign is
            ' ignored. Integer.Parse throws on a speed value that is not a whole number, such as
            ' speed01=40.5.
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    Speed01.Text = Integer.Parse(buf.Substring(str.Length))
                End If
            End If
            str = "speed02="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    Speed02.Text = Integer.Parse(buf.Substring(str.Length))
                End If
            End If
            str = "speed03="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    Speed03.Text = Integer.Parse(buf.Substring(str.Length))
                End If
            End If
            str = "nodetype01="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    ' Surrounding quotes are trimmed and the key number is prefixed, so
                    ' nodetype02="Bridge" adds "02 Bridge". Items appear in file order, not key
                    ' order.
                    Node1_type.Items.Add("01 " & buf1.Trim(""""c))
                End If
            End If
            str = "nodetype02="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    Node1_type.Items.Add("02 " & buf1.Trim(""""c))
                End If
            End If
            str = "nodetype03="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    Node1_type.Items.Add("03 " & buf1.Trim(""""c))
                End If
            End If
            str = "nodetype04="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    Node1_type.Items.Add("04 " & buf1.Trim(""""c))
                End If
            End If
            str = "connecttype01="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    Nc_type.Items.Add("01 " & buf1.Trim(""""c))
                End If
            End If
            str = "connecttype02="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    Nc_type.Items.Add("02 " & buf1.Trim(""""c))
                End If
            End If
            str = "connecttype03="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    Nc_type.Items.Add("03 " & buf1.Trim(""""c))
                End If
            End If
            ' text2item may appear any number of times; each occurrence adds one item with no
            ' number prefix.
            str = "text2item="
            If buf.Length > str.Length Then
                If str = buf.Substring(0, str.Length) Then
                    buf1 = buf.Substring(str.Length)
                    Node1_Txt2.Items.Add(buf1.Trim(""""c))
                End If
            End If
        End While
        file1.Close()
        ' Each combo box is set to its first item, so the file needs at least one nodetype, one
        ' connecttype and one text2item key; an empty list makes Items(0) throw.
        Node1_type.Text = Node1_type.Items(0)
        Nc_type.Text = Nc_type.Items(0)
        Node1_Txt2.Text = Node1_Txt2.Items(0)


    End Sub

    Private Sub JyokyoRefresh()
        ' Shows the click and centre positions at the current and the maximum zoom, the tile
        ' origin, and the node and connection counts.
        Jyokyo.Text = "ClickPosXY(CurrentZoom):" + CStr(real_X) + "," + CStr(real_Y) _
                + vbNewLine + "ClickPosXY(MaxZoom):" + CStr(abs_X) + "," + CStr(abs_Y) _
                + vbNewLine + "CenterPosXY(CurrentZoom):" + CStr(real_X_center) + "," + CStr(real_Y_center) _
                + vbNewLine + "CenterPosXY(MaxZoom):" + CStr(abs_X_center) + "," + CStr(abs_Y_center) _
                + vbNewLine + "TileStartXY:" + CStr(PanelStartX) + "," + CStr(PanelStartY) _
                + vbNewLine + "NodeNum:" + CStr(NodeList.Count) + ", ConnectNum:" + CStr(NodeConnectList.Count)
        ' Refresh repaints the label immediately instead of waiting for the next paint message.
        Jyokyo.Refresh()
    End Sub

    '-----
    Private Property canceled() As Boolean
        Get
            ' canceled is written by Button14 on the UI thread and read by every worker thread
            ' before each task, so both accessors lock canceledSyncObject.
            SyncLock canceledSyncObject
                Return _canceled
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock canceledSyncObject
                _canceled = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Threaded batch: fills the per-thread task lists, starts the threads and returns at once; the
    ''' results reach the grid later through ThreadCompleted.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button13.Click
        If (DataGridView1.RowCount <= 0) Then
            MessageBox.Show("NoData")
            Exit Sub
        End If

        If NodeList.Count = 0 Or NodeConnectList.Count = 0 Then
            MessageBox.Show("nodes and connects do not exist")
            Exit Sub
        End If

        Dim ThCnt As Integer
        Dim iAll As Integer
        Dim TaskInfo As SearchTask
        Dim RegCnt As Integer

        sw.Reset()
        sw.Start()

        Button13.Enabled = False
        ' Only the cancel button stays usable during the run; ThreadCompleted re-enables the
        ' others.
        Button14.Enabled = True
        Button6.Enabled = False
        Button7.Enabled = False
        Button10.Enabled = False

        ' The flag is cleared before the threads start, so a cancel left over from an earlier run
        ' does not stop this one at its first task.
        canceled = False

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = DataGridView1.RowCount
        ProgressBar1.Value = 0

        'スレッド数分タスクテーブル割り当て
        dijkstra.Dijkstra_SetAllCost()
        ' ThreadNum sets how many threads run; TaskEndFlg is indexed 1 to MaxTaskNum, matching the
        ' thread names.
        MaxTaskNum = Integer.Parse(ThreadNum.Text)
        RegCnt = 1
        ' All flags are cleared before any thread starts, because ThreadCompleted counts set flags
        ' to decide when the whole run has finished.
        For ThCnt = 1 To MaxTaskNum
            TaskEndFlg(ThCnt) = False
        Next

        LabelProg.Text = "0/" & CStr(DataGridView1.RowCount)

        ' All five lists are cleared, so any list beyond MaxTaskNum stays empty and adds nothing
        ' when ThreadCompleted walks all five.
        TaskList1.Clear()
        TaskList2.Clear()
        TaskList3.Clear()
        TaskList4.Clear()
        TaskList5.Clear()
        ' Rows are dealt round-robin: with 7 rows and MaxTaskNum 3, list 1 gets rows 0, 3 and 6,
        ' list 2 gets rows 1 and 4, and list 3 gets rows 2 and 5. RowNo records each task's grid
        ' row so its results can be put back in place.
        For iAll = 0 To (DataGridView1.RowCount - 1)
            TaskInfo.RowNo = iAll
            TaskInfo.StartId = CInt(DataGridView1.Item(0, iAll).Value)
            TaskInfo.Goalid = CInt(DataGridView1.Item(1, iAll).Value)
            ' Only RegCnt values 1 to 5 have a list here.
            Select Case RegCnt
                Case 1
                    TaskList1.Add(TaskInfo)
                Case 2
                    TaskList2.Add(TaskInfo)
                Case 3
                    TaskList3.Add(TaskInfo)
                Case 4
                    TaskList4.Add(TaskInfo)
                Case 5
                    TaskList5.Add(TaskInfo)
            End Select
            RegCnt = RegCnt + 1
            If RegCnt > MaxTaskNum Then
                RegCnt = 1
            End If
        Next


        'スレッド起動
        Dim ThreadArray(MaxTaskNum - 1) As Thread
        For ThCnt = 0 To MaxTaskNum - 1
            ThreadArray(ThCnt) = New Thread(AddressOf SearchRouteAll)
            ' The name is the only way SearchRouteAll learns which list and flag belong to it.
            ThreadArray(ThCnt).Name = CStr(ThCnt + 1)
            ' Background threads do not keep the process alive if the form closes during a run.
            ThreadArray(ThCnt).IsBackground = True
            ThreadArray(ThCnt).Start()
        Next

    End Sub

    Private Sub Button14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button14.Click
        ' Only the flag is raised here; each thread checks it before its next task, so a search
        ' already under way finishes first.
        Button14.Enabled = False
        'キャンセルフラグON
        canceled = True
    End Sub

    Private Sub SearchRouteAll()
        ' Worker body: copies its own task list, searches each task in order through
        ' Dijkstra_SearchRoot_Multi_A and uses Invoke for every control update, so
        ' SetProgressValue and ThreadCompleted run on the UI thread.
        Dim setProgressValue As New SetProgressValueDelegate(AddressOf Me.SetProgressValue)
        Dim threadCompleted As New ThreadCompletedDelegate(AddressOf Me.ThreadCompleted)
        Dim threadCanceled As New ThreadCanceledDelegate(AddressOf Me.ThreadCanceled)

        Dim TaskNumber As Integer
        Dim TargetTask As List(Of SearchTask)
        TaskNumber = Integer.Parse(Thread.CurrentThread.Name)
        ' TargetTask is a separate list built from the shared one; the loop walks this copy while
        ' the search is given only the thread number and a position.
        TargetTask = New List(Of SearchTask)
        Select Case TaskNumber
            Case 1
                For Each TaskInfo As SearchTask In TaskList1
                    TargetTask.Add(TaskInfo)
                Next
            Case 2
                For Each TaskInfo As SearchTask In TaskList2
                    TargetTask.Add(TaskInfo)
                Next
            Case 3
                For Each TaskInfo As SearchTask In TaskList3
                    TargetTask.Add(TaskInfo)
                Next
            Case 4
                For Each TaskInfo As SearchTask In TaskList4
                    TargetTask.Add(TaskInfo)
                Next
            Case 5
                For Each TaskInfo As SearchTask In TaskList5
                    TargetTask.Add(TaskInfo)
                Next
            ' A thread numbered above 5 has no list, so it sets its flag and reports completion at
            ' once.
            Case Else
                TaskEndFlg(TaskNumber) = True
                Me.Invoke(threadCompleted)
                Exit Sub
        End Select

        For Each TaskInfo As SearchTask In TargetTask
            'キャンセルフラグが立っていれば，ループを抜ける
            If canceled Then
                ' The flag is set even on cancel, so the count in ThreadCompleted still sees this
                ' thread as ended.
                TaskEndFlg(TaskNumber) = True
                Me.Invoke(threadCanceled)
                Exit Sub
            End If
            ' Each entry has a distinct RowNo, so IndexOf finds this entry's own position, which
            ' is also its position in the shared TaskListN the copy came from.
            Dijkstra_SearchRoot_Multi_A(TaskNumber, TargetTask.IndexOf(TaskInfo))
            ' Invoke blocks this thread until the UI thread has advanced the progress display by
            ' one step for the finished task.
            Invoke(setProgressValue, New Object() {1})
        Next
        '終了
        TaskEndFlg(TaskNumber) = True
        ' The flag is set before Invoke, so this call already counts this thread as done.
        Me.Invoke(threadCompleted)
    End Sub

    Private Sub SetProgressValue(ByVal num As Integer)
        ' Runs on the UI thread through Invoke and advances the bar by one per finished task; the
        ' label then shows done/total, for example 42/100.
        ProgressBar1.Value += 1
        RsltSecM.Text = sw.Elapsed.ToString("hh\:mm\:ss")
        RsltMsM.Text = sw.ElapsedMilliseconds
        LabelProg.Text = ProgressBar1.Value.ToString & "/" & CStr(DataGridView1.RowCount)
    End Sub

    ''' <summary>
    ''' Each worker calls this when it finishes. It counts the set TaskEndFlg entries and does its
    ''' work only when all MaxTaskNum are set. It then writes every task's results back to its grid
    ''' row RowNo, sums the time and distances, restores the buttons and stops the stopwatch.
    ''' </summary>
    Private Sub ThreadCompleted()
        Dim i As Integer
        Dim EndFlgCnt As Integer = 0
        Dim RsltTime As Double = 0
        Dim RsltDist1 As Integer = 0
        Dim RsltDist2 As Integer = 0


        For i = 1 To MaxTaskNum
            If TaskEndFlg(i) = True Then
                EndFlgCnt = EndFlgCnt + 1
            End If
        Next
        If EndFlgCnt = MaxTaskNum Then
            'スレッド分再表示
            For Each TaskInfo As SearchTask In TaskList1
                DataGridView1.Item(0, TaskInfo.RowNo).Value = TaskInfo.StartId
                DataGridView1.Item(1, TaskInfo.RowNo).Value = TaskInfo.Goalid
                DataGridView1.Item(2, TaskInfo.RowNo).Value = TaskInfo.Time
                DataGridView1.Item(3, TaskInfo.RowNo).Value = TaskInfo.Dist1
                DataGridView1.Item(4, TaskInfo.RowNo).Value = TaskInfo.Dist2
                DataGridView1.Item(5, TaskInfo.RowNo).Value = TaskInfo.StartTxt1
                DataGridView1.Item(6, TaskInfo.RowNo).Value = TaskInfo.StartTxt2
                DataGridView1.Item(7, TaskInfo.RowNo).Value = TaskInfo.StartTxt3
                DataGridView1.Item(8, TaskInfo.RowNo).Value = TaskInfo.GoalTxt1
                DataGridView1.Item(9, TaskInfo.RowNo).Value = TaskInfo.GoalTxt2
                DataGridView1.Item(10, TaskInfo.RowNo).Value = TaskInfo.GoalTxt3
                RsltTime = RsltTime + TaskInfo.Time
                RsltDist1 = RsltDist1 + TaskInfo.Dist1
                RsltDist2 = RsltDist2 + TaskInfo.Dist2
            Next
            For Each TaskInfo As SearchTask In TaskList2
                DataGridView1.Item(0, TaskInfo.RowNo).Value = TaskInfo.StartId
                DataGridView1.Item(1, TaskInfo.RowNo).Value = TaskInfo.Goalid
                DataGridView1.Item(2, TaskInfo.RowNo).Value = TaskInfo.Time
                DataGridView1.Item(3, TaskInfo.RowNo).Value = TaskInfo.Dist1
                DataGridView1.Item(4, TaskInfo.RowNo).Value = TaskInfo.Dist2
                DataGridView1.Item(5, TaskInfo.RowNo).Value = TaskInfo.StartTxt1
                DataGridView1.Item(6, TaskInfo.RowNo).Value = TaskInfo.StartTxt2
                DataGridView1.Item(7, TaskInfo.RowNo).Value = TaskInfo.StartTxt3
                DataGridView1.Item(8, TaskInfo.RowNo).Value = TaskInfo.GoalTxt1
                DataGridView1.Item(9, TaskInfo.RowNo).Value = TaskInfo.GoalTxt2
                DataGridView1.Item(10, TaskInfo.RowNo).Value = TaskInfo.GoalTxt3
                RsltTime = RsltTime + TaskInfo.Time
                RsltDist1 = RsltDist1 + TaskInfo.Dist1
                RsltDist2 = RsltDist2 + TaskInfo.Dist2
            Next
            For Each TaskInfo As SearchTask In TaskList3
                DataGridView1.Item(0, TaskInfo.RowNo).Value = TaskInfo.StartId
                DataGridView1.Item(1, TaskInfo.RowNo).Value = TaskInfo.Goalid
                DataGridView1.Item(2, TaskInfo.RowNo).Value = TaskInfo.Time
                DataGridView1.Item(3, TaskInfo.RowNo).Value = TaskInfo.Dist1
                DataGridView1.Item(4, TaskInfo.RowNo).Value = TaskInfo.Dist2
                DataGridView1.Item(5, TaskInfo.RowNo).Value = TaskInfo.StartTxt1
                DataGridView1.Item(6, TaskInfo.RowNo).Value = TaskInfo.StartTxt2
                DataGridView1.Item(7, TaskInfo.RowNo).Value = TaskInfo.StartTxt3
                DataGridView1.Item(8, TaskInfo.RowNo).Value = TaskInfo.GoalTxt1
                DataGridView1.Item(9, TaskInfo.RowNo).Value = TaskInfo.GoalTxt2
                DataGridView1.Item(10, TaskInfo.RowNo).Value = TaskInfo.GoalTxt3
                RsltTime = RsltTime + TaskInfo.Time
                RsltDist1 = RsltDist1 + TaskInfo.Dist1
                RsltDist2 = RsltDist2 + TaskInfo.Dist2
            Next
            For Each TaskInfo As SearchTask In TaskList4
                DataGridView1.Item(0, TaskInfo.RowNo).Value = TaskInfo.StartId
                DataGridView1.Item(1, TaskInfo.RowNo).Value = TaskInfo.Goalid
                DataGridView1.Item(2, TaskInfo.RowNo).Value = TaskInfo.Time
                DataGridView1.Item(3, TaskInfo.RowNo).Value = TaskInfo.Dist1
                DataGridView1.Item(4, TaskInfo.RowNo).Value = TaskInfo.Dist2
                DataGridView1.Item(5, TaskInfo.RowNo).Value = TaskInfo.StartTxt1
                DataGridView1.Item(6, TaskInfo.RowNo).Value = TaskInfo.StartTxt2
                DataGridView1.Item(7, TaskInfo.RowNo).Value = TaskInfo.StartTxt3
                DataGridView1.Item(8, TaskInfo.RowNo).Value = TaskInfo.GoalTxt1
                DataGridView1.Item(9, TaskInfo.RowNo).Value = TaskInfo.GoalTxt2
                DataGridView1.Item(10, TaskInfo.RowNo).Value = TaskInfo.GoalTxt3
                RsltTime = RsltTime + TaskInfo.Time
                RsltDist1 = RsltDist1 + TaskInfo.Dist1
                RsltDist2 = RsltDist2 + TaskInfo.Dist2
            Next
            For Each TaskInfo As SearchTask In TaskList5
                DataGridView1.Item(0, TaskInfo.RowNo).Value = TaskInfo.StartId
                DataGridView1.Item(1, TaskInfo.RowNo).Value = TaskInfo.Goalid
                DataGridView1.Item(2, TaskInfo.RowNo).Value = TaskInfo.Time
                DataGridView1.Item(3, TaskInfo.RowNo).Value = TaskInfo.Dist1
                DataGridView1.Item(4, TaskInfo.RowNo).Value = TaskInfo.Dist2
                DataGridView1.Item(5, TaskInfo.RowNo).Value = TaskInfo.StartTxt1
                DataGridView1.Item(6, TaskInfo.RowNo).Value = TaskInfo.StartTxt2
                DataGridView1.Item(7, TaskInfo.RowNo).Value = TaskInfo.StartTxt3
                DataGridView1.Item(8, TaskInfo.RowNo).Value = TaskInfo.GoalTxt1
                DataGridView1.Item(9, TaskInfo.RowNo).Value = TaskInfo.GoalTxt2
                DataGridView1.Item(10, TaskInfo.RowNo).Value = TaskInfo.GoalTxt3
                RsltTime = RsltTime + TaskInfo.Time
                RsltDist1 = RsltDist1 + TaskInfo.Dist1
                RsltDist2 = RsltDist2 + TaskInfo.Dist2
            Next
            ' The time total is shown as summed, without the division by 1000 that Button10
            ' applies.
            RsltTimeM.Text = RsltTime
            RsltDist1M.Text = RsltDist1
            RsltDist2M.Text = RsltDist2
            LabelProg.Text = ProgressBar1.Value.ToString & "/" & CStr(DataGridView1.RowCount)
            Button13.Enabled = True
            Button14.Enabled = False
            Button6.Enabled = True
            Button7.Enabled = True
            Button10.Enabled = True
            ' The stopwatch stops only after the results are written, so the displayed time
            ' includes filling the grid.
            sw.Stop()

            RsltSecM.Text = sw.Elapsed.ToString("hh\:mm\:ss")
            RsltMsM.Text = sw.ElapsedMilliseconds
        End If
    End Sub

End Class


End Namespace
