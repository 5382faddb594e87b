''' <summary>
''' Tests the route tab on the five-node network: nodes are found by words and set as start or goal,
''' searches run with both logic types and both costs, and link costs are checked against road
''' speeds. Choose acts on the form directly and must be called inside Run; Search runs its own step
''' and returns the time and the two distances from the result boxes.
''' </summary>
<Collection("App")>
Public Class RouteTests
    ''' <summary>Finds a node by a word and clicks its row with the start or the goal chosen.</summary>
    Private Shared Sub Choose(ByVal word As String, ByVal asStart As Boolean)
        Dim f As Form1 = App()
        f.TabControl1.SelectedTab = f.TabPage2
        f.SelectNodeStart.Checked = asStart
        f.SelectNodeEnd.Checked = Not asStart
        f.SearchWord.Text = word
        ' Chr(13) is Enter, which starts the word search; the first row found is then made current
        ' and clicked.
        Handler("SearchWord_KeyPress", f.SearchWord, New KeyPressEventArgs(Chr(13)))
        f.DataGridView2.CurrentCell = f.DataGridView2.Rows(0).Cells(0)
        Handler("DataGridView2_CellClick", f.DataGridView2, New DataGridViewCellEventArgs(0, 0))
    End Sub

    Private Shared Function Search(ByVal logic As String, ByVal useCost2 As Boolean) As String()
        Dim f As Form1 = App()
        Dim said = Run(Sub()
                           f.LogicType.Text = logic
                           f.UseCost2.Checked = useCost2
                           f.UseCost1.Checked = Not useCost2
                           f.Button1.PerformClick()
                       End Sub)
        ' Every search must answer with the one message done.
        Assert.Equal({"done"}, said)
        Return {f.RsltTime.Text, f.RsltDist1.Text, f.RsltDist2.Text}
    End Function

    <Fact>
    Public Sub WordSearchListsNodesAndSetsStartOrGoal()
        Dim f As Form1 = App()
        LoadNetwork()
        Run(Sub()
                f.TabControl1.SelectedTab = f.TabPage2
                ' The two words are split by a full-width space, and each finds its node, ids 1
                ' and 4.
                f.SearchWord.Text = "Alpha　Delta"
                Handler("SearchWord_KeyPress", f.SearchWord, New KeyPressEventArgs(Chr(13)))
                Assert.Equal({"1", "4"}, f.DataGridView2.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(3).Value)).ToArray())
                Choose("Bravo", True)
                ' Bravo as start fills the start boxes with id 2 at index 1.
                Assert.Equal({"2", "1", "Bravo"}, {f.SR_Node1_id.Text, f.SR_Node1_idx.Text, f.SR_Node1_Txt1.Text})
                Choose("Echo", False)
                Assert.Equal({"5", "4", "Echo"}, {f.SR_Node2_id.Text, f.SR_Node2_idx.Text, f.SR_Node2_Txt1.Text})
            End Sub)
    End Sub

    <Fact>
    Public Sub RouteSearchFindsTheCheapestRouteWithBothLogics()
        Dim f As Form1 = App()
        LoadNetwork()
        Assert.Equal({"Select Node"}, Run(Sub()
                                              f.TabControl1.SelectedTab = f.TabPage2
                                              ' With no start index the search asks for nodes.
                                              f.SR_Node1_idx.Text = ""
                                              f.Button1.PerformClick()
                                          End Sub))
        Run(Sub()
                Choose("Alpha", True)
                Choose("Delta", False)
            End Sub)
        ' By cost1 the three main roads (3 x 1667) beat the narrow road (15000): drawn over 2-3.
        For Each logic In {"A", "B"}
            ' 5.001 is 3 x 1.667, and the distances are the three main roads, 3 x 100 and 3 x 10.
            Assert.Equal({"5.001", "300", "30"}, Search(logic, False))
            Run(Sub()
                    ' (250,150) lies on link 2-3 and (250,100) on the narrow road 1-4.
                    Assert.True(IsRed(Pixel(f.PictureBox1, 250, 150)))
                    Assert.False(IsRed(Pixel(f.PictureBox1, 250, 100)))
                End Sub)
        Next
        ' By cost2 the narrow road (250) beats the main roads (3 x 167).
        For Each logic In {"A", "B"}
            ' The narrow road alone: time 0.25 from its cost of 250, distances 300 and 5.
            Assert.Equal({"0.25", "300", "5"}, Search(logic, True))
            Run(Sub() Assert.True(IsRed(Pixel(f.PictureBox1, 250, 100))))
        Next
        ' Node 5 has no link: its cost stays -1.
        Run(Sub() Choose("Echo", True))
        For Each logic In {"A", "B"}
            ' The time box shows that cost of -1 divided by 1000, as -0.001.
            Assert.Equal({"-0.001", "-1", "-1"}, Search(logic, False))
        Next
        ' The goal is deleted after the search: the map still redraws and a new search asks for nodes.
        Assert.Equal({"Select Node"}, Run(Sub()
                                              f.TabControl1.SelectedTab = f.TabPage1
                                              f.DeleteNode.Checked = True
                                              ' (400,100) is node 4, the goal.
                                              ClickMap(New Point(400, 100))
                                              f.TabControl1.SelectedTab = f.TabPage2
                                              f.Button1.PerformClick()
                                          End Sub))
    End Sub

    <Fact>
    Public Sub LinkCostsFollowTypeSpeedAndCostChoice()
        Dim f As Form1 = App()
        LoadNetwork()
        Run(Sub()
                ' Start and goal are set straight on the form, and the cost pass is called
                ' directly.
                f.m_start = 1
                f.m_goal = 4
                dijkstra.Dijkstra_SetAllCost()
                ' The expected costs match length over speed times 1000: 100/60*1000 rounds to
                ' 1667 on the main roads, and 300/20*1000 is 15000 on the narrow road.
                Assert.Equal({1667, 1667, 1667, 15000}, f.NodeConnectList.Select(Function(l) l.cost).ToArray())
                f.UseCost2.Checked = True
                f.Speed01.Text = "40"
                dijkstra.Dijkstra_SetAllCost()
                ' With cost2 and a main road speed of 40, 10/40*1000 and 5/20*1000 both give 250.
                Assert.Equal({250, 250, 250, 250}, f.NodeConnectList.Select(Function(l) l.cost).ToArray())
                ' A speed of 0 leaves the road at the top cost; a type of one character has speed 1.
                f.Speed03.Text = "0"
                dijkstra.Dijkstra_SetAllCost()
                Assert.Equal(999000, f.NodeConnectList(3).cost)
                f.NodeConnectList(3).type = "3"
                dijkstra.Dijkstra_SetAllCost()
                ' 5 / 1 * 1000 = 5000.
                Assert.Equal(5000, f.NodeConnectList(3).cost)
            End Sub)
    End Sub
End Class
