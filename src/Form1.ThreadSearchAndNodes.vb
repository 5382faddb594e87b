' Computes shortest routes on a node graph for queued search tasks, shows their results in a grid,
' and handles map zooming and link-distance recalculation on the form. Dijkstra_SearchRoot_Multi_A
' takes one task from one of five task lists. It spreads costs outward from the goal over working
' copies of NodeList and NodeConnectList, then writes the start node's totals back into the same
' task slot. ThreadCanceled copies all five lists into DataGridView1 once every task end flag is
' set, and it stops the stopwatch sw, which TestCode also resets. The mouse handlers convert a
' click to max-zoom coordinates, change the zoom level by one and re-center the tile view on the
' same point. Node positions are found from the index of an id in NodeIDList, so NodeList and
' NodeIDList must list nodes in the same order.
Namespace MyRouting
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "スレッドキャンセル"

    ''' <summary>
    ''' Acts only when the number of set flags in TaskEndFlg(1) to TaskEndFlg(MaxTaskNum) equals
    ''' MaxTaskNum. A call made while any task is still running changes nothing, so only a call made
    ''' after the last flag is set updates the grid and the buttons.
    ''' </summary>
    Private Sub ThreadCanceled()
        Dim canceledCnt As Integer = 0
        For i = 1 To MaxTaskNum
            If TaskEndFlg(i) = True Then
                canceledCnt = canceledCnt + 1
            End If
        Next

        If canceledCnt = MaxTaskNum Then
            Dim item As SearchTask

            ' Each record carries its own grid row in RowNo, so the five lists can be written in
            ' any order; if two records share a RowNo, the one written last wins. A record whose
            ' search exited early still shows the values it held before.
            For Each item In TaskList1
                DataGridView1.Item(0, item.RowNo).Value = item.StartId
                DataGridView1.Item(1, item.RowNo).Value = item.Goalid
                DataGridView1.Item(2, item.RowNo).Value = item.Time
                DataGridView1.Item(3, item.RowNo).Value = item.Dist1
                DataGridView1.Item(4, item.RowNo).Value = item.Dist2
                DataGridView1.Item(5, item.RowNo).Value = item.StartTxt1
                DataGridView1.Item(6, item.RowNo).Value = item.StartTxt2
                DataGridView1.Item(7, item.RowNo).Value = item.StartTxt3
                DataGridView1.Item(8, item.RowNo).Value = item.GoalTxt1
                DataGridView1.Item(9, item.RowNo).Value = item.GoalTxt2
                DataGridView1.Item(10, item.RowNo).Value = item.GoalTxt3
            Next item

            For Each item In TaskList2
                DataGridView1.Item(0, item.RowNo).Value = item.StartId
                DataGridView1.Item(1, item.RowNo).Value = item.Goalid
                DataGridView1.Item(2, item.RowNo).Value = item.Time
                DataGridView1.Item(3, item.RowNo).Value = item.Dist1
                DataGridView1.Item(4, item.RowNo).Value = item.Dist2
                DataGridView1.Item(5, item.RowNo).Value = item.StartTxt1
                DataGridView1.Item(6, item.RowNo).Value = item.StartTxt2
                DataGridView1.Item(7, item.RowNo).Value = item.StartTxt3
                DataGridView1.Item(8, item.RowNo).Value = item.GoalTxt1
                DataGridView1.Item(9, item.RowNo).Value = item.GoalTxt2
                DataGridView1.Item(10, item.RowNo).Value = item.GoalTxt3
            Next item

            For Each item In TaskList3
                DataGridView1.Item(0, item.RowNo).Value = item.StartId
                DataGridView1.Item(1, item.RowNo).Value = item.Goalid
                DataGridView1.Item(2, item.RowNo).Value = item.Time
                DataGridView1.Item(3, item.RowNo).Value = item.Dist1
                DataGridView1.Item(4, item.RowNo).Value = item.Dist2
                DataGridView1.Item(5, item.RowNo).Value = item.StartTxt1
                DataGridView1.Item(6, item.RowNo).Value = item.StartTxt2
                DataGridView1.Item(7, item.RowNo).Value = item.StartTxt3
                DataGridView1.Item(8, item.RowNo).Value = item.GoalTxt1
                DataGridView1.Item(9, item.RowNo).Value = item.GoalTxt2
                DataGridView1.Item(10, item.RowNo).Value = item.GoalTxt3
            Next item

            For Each item In TaskList4
                DataGridView1.Item(0, item.RowNo).Value = item.StartId
                DataGridView1.Item(1, item.RowNo).Value = item.Goalid
                DataGridView1.Item(2, item.RowNo).Value = item.Time
                DataGridView1.Item(3, item.RowNo).Value = item.Dist1
                DataGridView1.Item(4, item.RowNo).Value = item.Dist2
                DataGridView1.Item(5, item.RowNo).Value = item.StartTxt1
                DataGridView1.Item(6, item.RowNo).Value = item.StartTxt2
                DataGridView1.Item(7, item.RowNo).Value = item.StartTxt3
                DataGridView1.Item(8, item.RowNo).Value = item.GoalTxt1
                DataGridView1.Item(9, item.RowNo).Value = item.GoalTxt2
                DataGridView1.Item(10, item.RowNo).Value = item.GoalTxt3
            Next item

            For Each item In TaskList5
                DataGridView1.Item(0, item.RowNo).Value = item.StartId
                DataGridView1.Item(1, item.RowNo).Value = item.Goalid
                DataGridView1.Item(2, item.RowNo).Value = item.Time
                DataGridView1.Item(3, item.RowNo).Value = item.Dist1
                DataGridView1.Item(4, item.RowNo).Value = item.Dist2
                DataGridView1.Item(5, item.RowNo).Value = item.StartTxt1
                DataGridView1.Item(6, item.RowNo).Value = item.StartTxt2
                DataGridView1.Item(7, item.RowNo).Value = item.StartTxt3
                DataGridView1.Item(8, item.RowNo).Value = item.GoalTxt1
                DataGridView1.Item(9, item.RowNo).Value = item.GoalTxt2
                DataGridView1.Item(10, item.RowNo).Value = item.GoalTxt3
            Next item

            LabelProg.Text = "canceled"
            Button13.Enabled = True
            Button14.Enabled = False
            Button6.Enabled = True
            Button7.Enabled = True
            Button10.Enabled = True

            ' sw is also reset by TestCode, so the reported time covers only what ran since its
            ' last Start. The hh\:mm\:ss format drops fractions of a second, and the millisecond
            ' count beside it keeps the precision.
            sw.Stop()
            RsltSecM.Text = sw.Elapsed.ToString("hh\:mm\:ss")
            RsltMsM.Text = sw.ElapsedMilliseconds
        End If
    End Sub
#End Region

#Region "ノード間最短距離算出"

    ''' <summary>
    ''' Fills in one search task in place: TaskList picks the list (1 to 5) and TaskListIdx the
    ''' record in it. Costs spread outward from the goal rather than from the start. When the spread
    ''' ends, each reached node holds its cheapest cost to the goal and toGoal names its next hop,
    ''' but only the start node's values are kept. Links are used in both directions.
    ''' </summary>
    Private Sub Dijkstra_SearchRoot_Multi_A(ByVal TaskList As Integer, ByVal TaskListIdx As Integer)
        Dim goal0, start0 As Integer
        If TaskList = 1 Then
            start0 = TaskList1(TaskListIdx).StartId
            goal0 = TaskList1(TaskListIdx).Goalid
        ElseIf TaskList = 2 Then
            start0 = TaskList2(TaskListIdx).StartId
            goal0 = TaskList2(TaskListIdx).Goalid
        ElseIf TaskList = 3 Then
            start0 = TaskList3(TaskListIdx).StartId
            goal0 = TaskList3(TaskListIdx).Goalid
        ElseIf TaskList = 4 Then
            start0 = TaskList4(TaskListIdx).StartId
            goal0 = TaskList4(TaskListIdx).Goalid
        ElseIf TaskList = 5 Then
            start0 = TaskList5(TaskListIdx).StartId
            goal0 = TaskList5(TaskListIdx).Goalid
        Else
            ' A list number outside 1 to 5 leaves every record untouched.
            Exit Sub
        End If

        ' A task whose start equals its goal, or whose ends are not both in NodeIDList, keeps its
        ' previous result values and its grid row is not refreshed by this search.
        If start0 = goal0 Then
            Exit Sub
        End If

        If Not NodeIDList.Contains(start0) Then
            Exit Sub
        End If
        If Not NodeIDList.Contains(goal0) Then
            Exit Sub
        End If

        Dim nodesCalc As New List(Of NodeCalcStrt)
        Dim connectionsCalc As New List(Of NodePairCalc)
        ' goalconnections holds the current wave of links to try and connections collects the next
        ' wave.
        Dim goalconnections As New List(Of NodePairCalc)
        Dim connections As New List(Of NodePairCalc)

        ' idx maps a node id to its position. nodesCalc and NodeList are filled in NodeList order,
        ' so Array.IndexOf(idx, id) is valid for both only while NodeIDList lists ids in that same
        ' order.
        Dim idx() As Integer = NodeIDList.ToArray

        Dim copy As NodeCalcStrt
        Dim copyNode As NodeCalcStrt
        For Each srcNode As Node In NodeList
            ' A cost of -1 marks a node not yet reached. cost1 and cost2 also start at -1, so an
            ' unreachable start ends with Time of -1/1000 and both distances at -1.
            Dim newnode As New NodeCalcStrt With
               {.id = srcNode.id,
                .x = srcNode.x,
                .y = srcNode.y,
             .cost = -1,
                .toGoal = -1,
                .cost1 = -1,
             .cost2 = -1}
            nodesCalc.Add(newnode)
        Next

        ' The goal is the single source, with all three totals at 0. With non-negative link costs,
        ' a stored 0 never exceeds an offered cost, so the goal is never overwritten later. The
        ' node is read, changed and written back, which a List element needs when NodeCalcStrt is
        ' a structure, because Item returns a copy.
        copy = nodesCalc.Item(Array.IndexOf(idx, goal0))
        copy.cost = 0
        copy.cost1 = 0
        copy.cost2 = 0
        nodesCalc.Item(Array.IndexOf(idx, goal0)) = copy

        ' Working copies keep the search from changing NodeConnectList. cost drives the choice of
        ' path, while cost1 and cost2 are only summed along the chosen path.
        For Each p As NodePair In NodeConnectList
            Dim newpair As New NodePairCalc With
                {.n1 = p.n1,
                 .n2 = p.n2,
                 .cost = p.cost,
                 .cost1 = p.cost1,
                 .cost2 = p.cost2}
            connectionsCalc.Add(newpair)
        Next

        Dim oppo1 As Integer = 0
        Dim oppo2 As Integer = 0

        ' Seeds the first wave with every link touching the goal, turned so that n1 is the goal
        ' and n2 the neighbour, whichever end the goal was stored at.
        For Each p As NodePairCalc In connectionsCalc
            If p.n1 = goal0 OrElse p.n2 = goal0 Then
                If p.n1 = goal0 Then
                    oppo1 = goal0
                    oppo2 = p.n2
                Else
                    oppo1 = goal0
                    oppo2 = p.n1
                End If

                goalconnections.Add(New NodePairCalc(oppo1, oppo2, p.cost, p.cost1, p.cost2))
            End If
        Next p

        Dim nodeidx1 As Integer
        Dim nodeidx2 As Integer
        Dim costMin As Integer

        Dim n1Cost As Integer

        ' Label-correcting waves: each frontier entry n1→n2 offers n2 the cost of n1 plus the link
        ' cost, and every improved node pushes its other links into the next wave. A node can be
        ' improved more than once, and the loop ends only when a whole wave improves nothing.
        ' Example with goal G and links G-A 5, G-B 2, B-A 1: wave 1 sets A=5 and B=2. Wave 2 skips
        ' A→B (2 ≤ 6) but lowers A to 3 via B. Wave 3 skips A→G (0 ≤ 8), leaving the frontier
        ' empty.
        Do While goalconnections.Count > 0
            connections.Clear()
            For Each pairCalc In goalconnections
                nodeidx1 = Array.IndexOf(idx, pairCalc.n1)
                nodeidx2 = Array.IndexOf(idx, pairCalc.n2)

                costMin = nodesCalc(nodeidx2).cost
                n1Cost = nodesCalc(nodeidx1).cost

                ' Skips when n2 already has a cost no worse than this offer. An unreached n2 (-1)
                ' always takes the offer, and on a tie the earlier path is kept.
                If costMin >= 0 AndAlso costMin <= n1Cost + pairCalc.cost Then
                    Continue For
                 End If

                ' cost1 and cost2 follow the path chosen by cost, so they are totals along that
                ' path, not separate minima. toGoal records n1 as the next hop toward the goal.
                copyNode = nodesCalc.Item(nodeidx2)
                copyNode.cost = n1Cost + pairCalc.cost
                copyNode.cost1 = nodesCalc.Item(nodeidx1).cost1 + pairCalc.cost1
                copyNode.cost2 = nodesCalc.Item(nodeidx1).cost2 + pairCalc.cost2
                copyNode.toGoal = pairCalc.n1
                nodesCalc(nodeidx2) = copyNode

                ' i：pair i番目に対し、pair見ているので重複登録に見えるが、i番目にnode2をセットは関連してくる可能性有
                ' ex1.　node2が始点に含まれる連結が複数　⇒　今は×（勘違いで登録）
                ' x2.　逆流する連結が存在（node1からnode2に流れていて今のnode2からnode1にさらに流れる経路が複数）　⇒　今は×（常に更新チェック）
                For Each duppair In connectionsCalc
                    ' Queues every other link at n2, oriented n2→neighbour, except links leading
                    ' straight back to n1. All parallel links between n2 and n1 are left out. The
                    ' same link can be queued more than once in one wave if n2 improves more than
                    ' once.
                    If (duppair.n1 = pairCalc.n2 AndAlso duppair.n2 <> pairCalc.n1) OrElse (
                    duppair.n2 = pairCalc.n2 AndAlso duppair.n1 <> pairCalc.n1) Then
                        If duppair.n1 = pairCalc.n2 Then
                            oppo1 = pairCalc.n2
                            oppo2 = duppair.n2
                        Else
                            oppo1 = pairCalc.n2
                            oppo2 = duppair.n1
                        End If
                        connections.Add(New NodePairCalc(oppo1, oppo2, duppair.cost, duppair.cost1, duppair.cost2))
                    End If
                Next duppair
            Next pairCalc
            ' The next wave replaces the current one entirely; when no node improved, it is empty
            ' and the loop stops.
            goalconnections.Clear()
            ' 近接点のnodeへcost加算を行い、その先繋がっているnodeをgoalconnectionsにadd
            For Each conn In connections
                goalconnections.Add(conn.Clone)
            Next
            connections.Clear()
        Loop

        Dim taskRslt As SearchTask
        ' Indexes an array built from the five lists with TaskList - 1, so list 1 is element 0;
        ' TaskList is already known to be 1 to 5 here.
        taskRslt = {TaskList1, TaskList2, TaskList3, TaskList4, TaskList5}(TaskList - 1)(TaskListIdx)
        taskRslt.StartId = start0
        taskRslt.Goalid = goal0

        ' Texts come from NodeList at the same positions used for nodesCalc, again relying on
        ' NodeList and NodeIDList sharing their order.
        Dim iStart As Integer = Array.IndexOf(idx, start0)
        Dim iGoal As Integer = Array.IndexOf(idx, goal0)

        ' / is floating-point division, so a start cost of 2500 gives 2.5 before it is stored in
        ' Time. Dist1 and Dist2 are the cost1 and cost2 totals along the cheapest path.
        taskRslt.Time = nodesCalc.Item(iStart).cost / 1000
        taskRslt.Dist1 = nodesCalc.Item(iStart).cost1
        taskRslt.Dist2 = nodesCalc.Item(iStart).cost2
        taskRslt.StartTxt1 = NodeList.Item(iStart).txt1
        taskRslt.StartTxt2 = NodeList.Item(iStart).txt2
        taskRslt.StartTxt3 = NodeList.Item(iStart).txt3
        taskRslt.GoalTxt1 = NodeList.Item(iGoal).txt1
        taskRslt.GoalTxt2 = NodeList.Item(iGoal).txt2
        taskRslt.GoalTxt3 = NodeList.Item(iGoal).txt3

        ' Writes the record back to its own slot with its grid row, which is what makes the result
        ' visible to ThreadCanceled when SearchTask is a structure and taskRslt is only a copy.
        If TaskList = 1 Then
            taskRslt.RowNo = TaskList1(TaskListIdx).RowNo
            TaskList1(TaskListIdx) = taskRslt
        ElseIf TaskList = 2 Then
            taskRslt.RowNo = TaskList2(TaskListIdx).RowNo
            TaskList2(TaskListIdx) = taskRslt
        ElseIf TaskList = 3 Then
            taskRslt.RowNo = TaskList3(TaskListIdx).RowNo
            TaskList3(TaskListIdx) = taskRslt
        ElseIf TaskList = 4 Then
            taskRslt.RowNo = TaskList4(TaskListIdx).RowNo
            TaskList4(TaskListIdx) = taskRslt
        ElseIf TaskList = 5 Then
            taskRslt.RowNo = TaskList5(TaskListIdx).RowNo
            TaskList5(TaskListIdx) = taskRslt
        End If

    End Sub

#End Region

#Region "テストコード"

    ''' <summary>
    ''' Benchmarks data-copy approaches on the real node and link lists and prints each timing to
    ''' Jyokyo, replacing its earlier text at the first stage. It resets and restarts sw at every
    ''' stage, so running it while a search is being timed changes the time ThreadCanceled reports.
    ''' </summary>
    Private Sub TestCode()
        ' テスト用コード
        Dim nodeTesting As New List(Of NodeCalc)
        Dim connectionsTesting As New List(Of NodePairCalc_kai)
        Dim queueTesting As New List(Of Integer)

        Dim i, c, n2 As Integer
        Dim idx() As Integer = NodeIDList.ToArray

        Dim copy As NodeCalc
        sw.Reset()
        sw.Start()
        For Each srcNode As Node In NodeList
            Dim newnode As New NodeCalc With
                {.id = srcNode.id,
                 .x = srcNode.x,
                 .y = srcNode.y,
                 .cost = srcNode.cost,
                 .toGoal = srcNode.toGoal,
                 .cost1 = srcNode.cost1,
                 .cost2 = srcNode.cost2}
            nodeTesting.Add(newnode)
        Next
        sw.Stop()
        Jyokyo.Text = "①ノードのコピー処理:" & sw.ElapsedMilliseconds & "ms"

        sw.Reset()
        sw.Start()
        ' Stages 2, 3 and 3-2 each append a full copy of NodeConnectList, so connectionsTesting
        ' ends with three entries per link and the later loops walk all of them. This stage finds
        ' positions with List.IndexOf, and the next stage uses Array.IndexOf on idx.
        For Each p As NodePair In NodeConnectList
            Dim newpair As New NodePairCalc_kai With
            {.n1 = p.n1,
             .n2 = p.n2,
             .cost = p.cost,
             .cost1 = p.cost1,
             .cost2 = p.cost2,
             .n1idx = NodeIDList.IndexOf(p.n1),
             .n2idx = NodeIDList.IndexOf(p.n2)}

            connectionsTesting.Add(newpair)
        Next

        sw.Stop()
        Jyokyo.Text = Jyokyo.Text & vbCrLf & "②接続のコピー処理（リスト使用）:" & sw.ElapsedMilliseconds & "ms"

        sw.Reset()
        sw.Start()
        For Each p As NodePair In NodeConnectList
            Dim newpair As New NodePairCalc_kai With
            {.n1 = p.n1,
             .n2 = p.n2,
             .cost = p.cost,
             .cost1 = p.cost1,
             .cost2 = p.cost2,
             .n1idx = Array.IndexOf(idx, p.n1),
             .n2idx = Array.IndexOf(idx, p.n2)}

            connectionsTesting.Add(newpair)
        Next

        sw.Stop()
        Jyokyo.Text = Jyokyo.Text & vbCrLf & "③接続のコピー処理（配列使用）:" & sw.ElapsedMilliseconds & "ms"

        sw.Reset()
        sw.Start()
        ' After sorting, positions in idx follow ascending id rather than NodeList order. The
        ' n1idx and n2idx from this stage therefore match nodeTesting only when NodeList is
        ' already in ascending id order.
        Array.Sort(idx)
        For Each p As NodePair In NodeConnectList
            Dim newpair As New NodePairCalc_kai With
            {.n1 = p.n1,
             .n2 = p.n2,
             .cost = p.cost,
             .cost1 = p.cost1,
             .cost2 = p.cost2,
             .n1idx = Array.IndexOf(idx, p.n1),
             .n2idx = Array.IndexOf(idx, p.n2)}

            connectionsTesting.Add(newpair)
        Next

        sw.Stop()
        Jyokyo.Text = Jyokyo.Text & vbCrLf & "③-2接続のコピー処理（ソート済み配列使用）:" & sw.ElapsedMilliseconds & "ms"
        sw.Reset()
        sw.Start()
        ' Writes link values straight into the list elements, 3000 times over. This works because
        ' NodeCalc is a class, so nodeTesting(n2) returns the stored object itself.
        For i = 1 To 3000
            For Each pairCalc As NodePairCalc_kai In connectionsTesting
                ' index番号を使って格納した方が速い！
                c = pairCalc.n1idx
                n2 = pairCalc.n2idx
                nodeTesting(n2).cost = pairCalc.cost
                nodeTesting(n2).cost1 = pairCalc.cost1
                nodeTesting(n2).cost2 = pairCalc.cost2
                nodeTesting(n2).toGoal = pairCalc.n1
            Next pairCalc
        Next i
        sw.Stop()
        Jyokyo.Text = Jyokyo.Text & vbCrLf & "③接続からノードへコストをコピー(3000回):" & sw.ElapsedMilliseconds & "ms"

        sw.Reset()
        sw.Start()
        For i = 1 To 3000
            For Each pairCalc As NodePairCalc_kai In connectionsTesting
                ' index番号を使って格納した方が速い！
                c = pairCalc.n1idx
                n2 = pairCalc.n2idx
                ' Reads the element, sets its fields and stores it back. For the class NodeCalc,
                ' copy is the same object as the element, so the result matches the stage above
                ' and only the extra get and set are timed.
                copy = nodeTesting.Item(n2)
                copy.cost = pairCalc.cost
                copy.cost1 = pairCalc.cost1
                copy.cost2 = pairCalc.cost2
                copy.toGoal = pairCalc.n1
                nodeTesting.Item(n2) = copy
            Next pairCalc
        Next i
        sw.Stop()
        Jyokyo.Text = Jyokyo.Text & vbCrLf & "④接続からノードへコストをコピー(変数仲介、3000回):" & sw.ElapsedMilliseconds & "ms"

    End Sub

#End Region

    ''' <summary>
    ''' Zooms out one level on a right-button release when CheckXY is checked, keeping the clicked
    ''' map point in view. A release that is part of a double click is ignored, and so is any
    ''' release when the zoom bar is already at its minimum.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        If Not (CheckXY.Checked) Then Exit Sub
        If e.Clicks = 2 Then Exit Sub
        If VScrollBar2.Value <= VScrollBar2.Minimum Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The position comes from the current cursor location, not e.Location, converted to
            ' PictureBox1 client pixels.
            Dim cp As Point = PictureBox1.PointToClient(Cursor.Position)

            ' Pixel position within the whole tile grid, with 256-pixel tiles numbered from 1:
            ' PanelStartX 10 and cp.X 100 give 9 × 256 + 100 = 2404.
            real_X = (PanelStartX - 1) * 256 + cp.X
            real_Y = (PanelStartY - 1) * 256 + cp.Y

            ' Scales to the ZoomMax level, doubling once per level: with ZoomMax 18 and
            ' ZoomCurrent 15, 2404 becomes 8 × 2404 = 19232.
            abs_X = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_X
            abs_Y = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_Y

            ZoomCurrent = ZoomCurrent - 1
            VScrollBar2.Value = ZoomCurrent
            ' BarSetHV2 runs after the new zoom is on VScrollBar2 and before the HScrollBar1 and
            ' VScrollBar1 maxima are read for the clamps below.
            BarSetHV2()

            ' Converts back to pixels at the new level, rounding up: at level 14 the factor is 16,
            ' so 19232 gives 1202.
            real_X = Math.Ceiling(abs_X / Math.Pow(2, (ZoomMax - ZoomCurrent)))
            real_Y = Math.Ceiling(abs_Y / Math.Pow(2, (ZoomMax - ZoomCurrent)))

            ' Starts the view one tile before the tile holding the point: 1202 lies in tile
            ' ceil(1202 / 256) = 5, so PanelStartX becomes 4. The clamps keep the start between 1
            ' and Maximum - 2 of the matching scroll bar.
            PanelStartX = Math.Ceiling(real_X / 256) - 1
            PanelStartY = Math.Ceiling(real_Y / 256) - 1

            If PanelStartX > HScrollBar1.Maximum - 2 Then PanelStartX = HScrollBar1.Maximum - 2
            If PanelStartX < 1 Then PanelStartX = 1
            If PanelStartY > VScrollBar1.Maximum - 2 Then PanelStartY = VScrollBar1.Maximum - 2
            If PanelStartY < 1 Then PanelStartY = 1

            HScrollBar1.Value = PanelStartX
            VScrollBar1.Value = PanelStartY

            ' The center is 383 pixels past the left edge of the first shown tile, one and a half
            ' tiles less one pixel: PanelStartX 4 gives 3 × 256 + 383 = 1151. It is computed from
            ' the clamped start, so a clamp also moves the center.
            real_X_center = (PanelStartX - 1) * 256 + 383
            real_Y_center = (PanelStartY - 1) * 256 + 383

            LoadPic()
            DrawAll()
            LevelZoom.Text = VScrollBar2.Value

            ' Global 情報の再表示
            JyokyoRefresh()

        End If
    End Sub

    ''' <summary>
    ''' Zooms in one level on a double click with any button except the right one, when CheckXY is
    ''' checked and the zoom bar is below its maximum. It keeps the point in view with the same
    ''' arithmetic as PictureBox1_MouseUp. With the numbers traced there, going from level 15 to 16
    ''' divides 19232 by 4 to get 4808, which lies in tile ceil(4808 / 256) = 19, so PanelStartX
    ''' becomes 18.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' 左クリック時の挙動
        If Not (CheckXY.Checked) Then Exit Sub
        ' Single presses are ignored, so only the second press of a double click zooms;
        ' PictureBox1_MouseUp in turn skips releases with Clicks = 2.
        If e.Clicks = 1 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
        If VScrollBar2.Value >= VScrollBar2.Maximum Then Exit Sub

        Dim cp As Point = PictureBox1.PointToClient(Cursor.Position)

        real_X = (PanelStartX - 1) * 256 + cp.X
        real_Y = (PanelStartY - 1) * 256 + cp.Y

        abs_X = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_Y

        ZoomCurrent = ZoomCurrent + 1
        VScrollBar2.Value = ZoomCurrent
        BarSetHV2()

        real_X = Math.Ceiling(abs_X / Math.Pow(2, (ZoomMax - ZoomCurrent)))
        real_Y = Math.Ceiling(abs_Y / Math.Pow(2, (ZoomMax - ZoomCurrent)))

        PanelStartX = Math.Ceiling(real_X / 256) - 1
        PanelStartY = Math.Ceiling(real_Y / 256) - 1

        If PanelStartX > HScrollBar1.Maximum - 2 Then PanelStartX = HScrollBar1.Maximum - 2
        If PanelStartX < 1 Then PanelStartX = 1
        If PanelStartY > VScrollBar1.Maximum - 2 Then PanelStartY = VScrollBar1.Maximum - 2
        If PanelStartY < 1 Then PanelStartY = 1

        HScrollBar1.Value = PanelStartX
        VScrollBar1.Value = PanelStartY

        real_X_center = (PanelStartX - 1) * 256 + 383
        real_Y_center = (PanelStartY - 1) * 256 + 383

        LoadPic()
        DrawAll()
        LevelZoom.Text = VScrollBar2.Value

        ' Global 情報の再表示
        JyokyoRefresh()

    End Sub

    ''' <summary>
    ''' Replaces cost1 of every link with the distance from dijkstra.DistPoints between the x and y
    ''' of its two end nodes. A link whose ends share coordinates, or whose distance is not
    ''' positive, gets 0. NodePair is a class, so setting p.cost1 changes the objects in
    ''' NodeConnectList that later searches copy.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim idx1, idx2, d2 As Integer
        Dim x1, x2, y1, y2 As Double

        For Each p As NodePair In NodeConnectList
            d2 = 0

            idx1 = NodeIDList.IndexOf(p.n1)
            idx2 = NodeIDList.IndexOf(p.n2)

            x1 = NodeList(idx1).x
            y1 = NodeList(idx1).y
            x2 = NodeList(idx2).x
            y2 = NodeList(idx2).y

            If Not (x1 = x2 AndAlso y1 = y2) Then
                ' Whatever DistPoints returns is converted to Integer when it is stored in d2.
                d2 = dijkstra.DistPoints(x1, y1, x2, y2)
            Else
                d2 = 0
            End If

            If d2 > 0 Then
                p.cost1 = d2
            Else
                p.cost1 = 0
            End If
        Next p

        DrawAll()

        MsgBox("done")

    End Sub

    ''' <summary>
    ''' Mutable node record holding an id, integer map coordinates, three text fields and a type
    ''' string, plus cost, cost1, cost2 and toGoal. The coordinate constructors leave id and the
    ''' texts at their defaults (0 and Nothing), so callers set them separately.
    ''' </summary>
    Public Class Node

        Public Sub New(ByVal ix As Integer, ByVal iy As Integer)
            d_x = ix
            d_y = iy
        End Sub

        Public Sub New(ByVal ix As Integer, ByVal iy As Integer, ByVal icost As Integer, ByVal itogoal As Integer)
            d_x = ix
            d_y = iy
            d_cost = icost
            d_toGoal = itogoal
        End Sub

        Public Sub New()
        End Sub

        Public Property x As Integer
            Get
                Return d_x
            End Get
            Set(ByVal value As Integer)
                d_x = value
            End Set
        End Property
        Private d_x As Integer

        Public Property y As Integer
            Get
                Return d_y
            End Get
            Set(ByVal value As Integer)
                d_y = value
            End Set
        End Property
        Private d_y As Integer

        Public Property cost As Integer
            Get
                Return d_cost
            End Get
            Set(ByVal value As Integer)
                d_cost = value
            End Set
        End Property
        Private d_cost As Integer

        Public Property toGoal As Integer
            Get
                Return d_toGoal
            End Get
            Set(ByVal value As Integer)
                d_toGoal = value
            End Set
        End Property
        Private d_toGoal As Integer

        Public Property id As Integer
            Get
                Return d_Id
            End Get
            Set(ByVal value As Integer)
                d_Id = value
            End Set
        End Property
        Private d_Id As Integer

        Public Property type As String
            Get
                Return d_Type
            End Get
            Set(ByVal value As String)
                d_Type = value
            End Set
        End Property
        Private d_Type As String

        Public Property txt1 As String
            Get
                Return d_Txt1
            End Get
            Set(ByVal value As String)
                d_Txt1 = value
            End Set
        End Property
        Private d_Txt1 As String

        Public Property txt2 As String
            Get
                Return d_Txt2
            End Get
            Set(ByVal value As String)
                d_Txt2 = value
            End Set
        End Property
        Private d_Txt2 As String

        Public Property txt3 As String
            Get
                Return d_Txt3
            End Get
            Set(ByVal value As String)
                d_Txt3 = value
            End Set
        End Property
        Private d_Txt3 As String

        Public Property cost1 As Integer
            Get
                Return d_cost1
            End Get
            Set(ByVal value As Integer)
                d_cost1 = value
            End Set
        End Property
        Private d_cost1 As Integer

        Public Property cost2 As Integer
            Get
                Return d_cost2
            End Get
            Set(ByVal value As Integer)
                d_cost2 = value
            End Set
        End Property
        Private d_cost2 As Integer

    End Class

    ''' <summary>
    ''' Link between node ids n1 and n2, with a type string and three costs. Searches read cost to
    ''' choose paths and add up cost1 and cost2 along them, and Button15_Click overwrites cost1. The
    ''' two-argument constructor leaves all costs at 0.
    ''' </summary>
    Public Class NodePair

        Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer)
            d_n1 = n1
            d_n2 = n2
        End Sub

        Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer, ByVal itype As String, ByVal icost As Integer)
            d_n1 = n1
            d_n2 = n2
            d_type = itype
            d_cost = icost
        End Sub

        Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer, ByVal itype As String, ByVal icost As Integer,
                       ByVal icost1 As Integer, ByVal icost2 As Integer)
            d_n1 = n1
            d_n2 = n2
            d_type = itype
            d_cost = icost
            d_cost1 = icost1
            d_cost2 = icost2
        End Sub

        Public Sub New()
        End Sub

        Public Property n1 As Integer
            Get
                Return d_n1
            End Get
            Set(ByVal value As Integer)
                d_n1 = value
            End Set
        End Property
        Private d_n1 As Integer

        Public Property n2 As Integer
            Get
                Return d_n2
            End Get
            Set(ByVal value As Integer)
                d_n2 = value
            End Set
        End Property
        Private d_n2 As Integer

        Public Property type As String
            Get
                Return d_type
            End Get
            Set(ByVal value As String)
                d_type = value
            End Set
        End Property
        Private d_type As String

        Public Property cost As Integer
            Get
                Return d_cost
            End Get
            Set(ByVal value As Integer)
                d_cost = value
            End Set
        End Property
        Private d_cost As Integer

        Public Property cost1 As Integer
            Get
                Return d_cost1
            End Get
            Set(ByVal value As Integer)
                d_cost1 = value
            End Set
        End Property
        Private d_cost1 As Integer

        Public Property cost2 As Integer
            Get
                Return d_cost2
            End Get
            Set(ByVal value As Integer)
                d_cost2 = value
            End Set
        End Property
        Private d_cost2 As Integer

        Public Property id As Integer
            Get
                Return d_id
            End Get
            Set(ByVal value As Integer)
                d_id = value
            End Set
        End Property
        Private d_id As Integer

        ''' <summary>
        ''' MemberwiseClone copies the fields one by one. They are Integers and a String, so setting
        ''' a field on the clone does not change the original.
        ''' </summary>
        Public Function Clone() As NodePair
            Return DirectCast(MemberwiseClone(), NodePair)
        End Function

    End Class

    ''' <summary>
    ''' Working copy of a node used by TestCode, with the same coordinate and cost fields as Node
    ''' but no type or texts. Because it is a class, an element taken from a List(Of NodeCalc) is
    ''' the stored object, so its fields can be set in place.
    ''' </summary>
    Public Class NodeCalc

        Public Sub New(ByVal ix As Integer, ByVal iy As Integer)
            d_x = ix
            d_y = iy
        End Sub

        Public Sub New(ByVal ix As Integer, ByVal iy As Integer, ByVal icost As Integer, ByVal itogoal As Integer)
            d_x = ix
            d_y = iy
            d_cost = icost
            d_toGoal = itogoal
        End Sub

        Public Sub New()
        End Sub

        Public Property x As Integer
            Get
                Return d_x
            End Get
            Set(ByVal value As Integer)
                d_x = value
            End Set
        End Property
        Private d_x As Integer

        Public Property y As Integer
            Get
                Return d_y
            End Get
            Set(ByVal value As Integer)
                d_y = value
            End Set
        End Property
        Private d_y As Integer

        Public Property cost As Integer
            Get
                Return d_cost
            End Get
            Set(ByVal value As Integer)
                d_cost = value
            End Set
        End Property
        Private d_cost As Integer

        Public Property toGoal As Integer
            Get
                Return d_toGoal
            End Get
            Set(ByVal value As Integer)
                d_toGoal = value
            End Set
        End Property
        Private d_toGoal As Integer

        Public Property id As Integer
            Get
                Return d_Id
            End Get
            Set(ByVal value As Integer)
                d_Id = value
            End Set
        End Property
        Private d_Id As Integer

        Public Property cost1 As Integer
            Get
                Return d_cost1
            End Get
            Set(ByVal value As Integer)
                d_cost1 = value
            End Set
        End Property
        Private d_cost1 As Integer

        Public Property cost2 As Integer
            Get
                Return d_cost2
            End Get
            Set(ByVal value As Integer)
                d_cost2 = value
            End Set
        End Property
        Private d_cost2 As Integer

    End Class

End Class
End Namespace
