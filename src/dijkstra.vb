' Computes routes over the node and link lists held by Form1. It searches outward from the goal,
' so each reached node ends up with its total cost to the goal and, in toGoal, the ID of the next
' node toward it. Dijkstra_SetAllCost fills the per-link cost field that both searches add up,
' using a speed read from the form. Dijkstra_SearchRoot writes results for every node straight
' into Form1.NodeList. Dijkstra_SearchRoot_B searches on index-based copies and copies back only
' the nodes on the start-to-goal path. Both set Form1.SearchResult and exit at once when start
' equals goal.
Namespace MyRouting
Module dijkstra
    Const INF As Integer = 1000000000
    Dim n As Integer
    Dim dist(100, 100) As Integer
    Dim cost(100) As Integer
    Dim used(100) As Boolean

    ''' <summary>
    ''' Each link's cost becomes the ceiling of its raw cost times 1000 divided by the speed for its
    ''' type. For example, cost1 250 at speed 40 gives 6250. Integer.Parse throws if a speed box
    ''' does not hold a whole number.
    ''' </summary>
    Public Sub Dijkstra_SetAllCost()
        If (Form1.m_start = Form1.m_goal) Then Exit Sub
        Dim speed As Integer = 0
        Dim BK As String = ""

        For Each bb In Form1.NodeConnectList
            ' Only the first two characters pick the speed; a shorter type gets speed 1.
            BK = Strings.Left(bb.type, 2)
            If (BK = "01") Then
                speed = Integer.Parse(Form1.Speed01.Text)
            ElseIf (BK = "02") Then
                speed = Integer.Parse(Form1.Speed02.Text)
            ElseIf (BK = "03") Then
                speed = Integer.Parse(Form1.Speed03.Text)
            Else
                speed = 1
            End If
            ' This default stays when neither UseCost box is checked.
            bb.cost = 999000
            If (speed > 0) Then
                If (Form1.UseCost1.Checked = True) Then
                    bb.cost = CInt((Math.Ceiling(bb.cost1 * 1000 / speed)))
                End If
                ' This runs after the cost1 branch, so cost2 wins when both boxes are checked.
                If (Form1.UseCost2.Checked = True) Then
                    bb.cost = CInt((Math.Ceiling(bb.cost2 * 1000 / speed)))
                End If
            Else
                ' A zero or negative speed keeps the link at 999000 instead of dividing by it.
                bb.cost = 999000
            End If
        Next

    End Sub
    Public Sub Dijkstra_SearchRoot()
        Dim i, j As Integer
        Dim NPR As New List(Of Form1.NodePair)
        Dim s, g As Integer
        Dim NPR2 As New List(Of Form1.NodePair)

        If (Form1.m_start = Form1.m_goal) Then Exit Sub

        'clear all node
        For Each nb In Form1.NodeList
            ' -1 marks a node as not yet reached, and the relaxation test below treats any
            ' negative cost that way.
            nb.cost = -1
            nb.toGoal = -1
            nb.cost1 = -1
            nb.cost2 = -1
        Next
        ' IndexOf turns a node ID into a list position, which relies on NodeIDList and NodeList
        ' being in the same order.
        Form1.NodeList.Item(Form1.NodeIDList.IndexOf(Form1.m_goal)).cost = 0
        Form1.NodeList.Item(Form1.NodeIDList.IndexOf(Form1.m_goal)).cost1 = 0
        Form1.NodeList.Item(Form1.NodeIDList.IndexOf(Form1.m_goal)).cost2 = 0
        '目的地点とリンク
        s = 0 : g = 0
        ' The first frontier holds every link touching the goal, oriented so n1 is the goal and n2
        ' its neighbour.
        For Each cb In Form1.NodeConnectList
            If (cb.n1 = Form1.m_goal) OrElse (cb.n2 = Form1.m_goal) Then
                If (cb.n1 = Form1.m_goal) Then
                    s = Form1.m_goal
                    g = cb.n2
                Else
                    s = Form1.m_goal
                    g = cb.n1
                End If
                NPR.Add(New Form1.NodePair(s, g, cb.type, cb.cost, cb.cost1, cb.cost2))
            End If
        Next

        ' Each round relaxes the whole frontier and builds the next one from the links of the
        ' nodes it improved. A node re-enters whenever a cheaper route appears, and the loop ends
        ' after a round that improves nothing.
        Do While NPR.Count > 0
            NPR2.Clear()
            For Each sb In NPR
                i = Form1.NodeIDList.IndexOf(sb.n1)
                j = Form1.NodeIDList.IndexOf(sb.n2)
                ' Example: G–A costs 6250, so A first gets 6250 with toGoal G. If a later round
                ' reaches A through B for 6000, A is overwritten and its links are pushed again.
                If (Form1.NodeList.Item(j).cost < 0) OrElse (Form1.NodeList.Item(j).cost > (Form1.NodeList.Item(i).cost + sb.cost)) Then
                    Form1.NodeList.Item(j).cost = Form1.NodeList.Item(i).cost + sb.cost
                    ' cost1 and cost2 are summed along the route chosen by cost; they are not
                    ' minimised on their own.
                    Form1.NodeList.Item(j).cost1 = Form1.NodeList.Item(i).cost1 + sb.cost1
                    Form1.NodeList.Item(j).cost2 = Form1.NodeList.Item(i).cost2 + sb.cost2
                    ' The neighbour nearer the goal is stored, so following toGoal from any
                    ' reached node leads to the goal.
                    Form1.NodeList.Item(j).toGoal = sb.n1
                    For Each ss In Form1.NodeConnectList
                        ' AndAlso binds tighter than OrElse. The test keeps links that touch the
                        ' improved node at either end, except the link leading back to where it
                        ' was reached from.
                        If (ss.n1 = sb.n2) AndAlso (ss.n2 <> sb.n1) OrElse (ss.n2 = sb.n2) AndAlso (ss.n1 <> sb.n1) Then
                            If (ss.n1 = sb.n2) Then
                                s = sb.n2
                                g = ss.n2
                            Else
                                s = sb.n2
                                g = ss.n1
                            End If
                            NPR2.Add(New Form1.NodePair(s, g, ss.type, ss.cost, ss.cost1, ss.cost2))
                        End If
                    Next
                End If
            Next
            ' NPR2 is copied by cloning before it is cleared, so the next round keeps its pairs.
            NPR.Clear()
            For Each nn In NPR2
                NPR.Add(nn.Clone)
            Next
            NPR2.Clear()
        Loop
        Form1.SearchResult = True
    End Sub

    ''' <summary>
    ''' Returns the Euclidean distance rounded up: (0,0) to (3,4) gives 5, and (0,0) to (1,1) gives
    ''' 2, since 1.414 rounds up.
    ''' </summary>
    Public Function DistPoints(lx As Double, ly As Double, rx As Double, ry As Double) As Integer
        Dim ans As Double
        ans = (rx - lx) * (rx - lx) + (ry - ly) * (ry - ly)
        DistPoints = CInt(Math.Ceiling(ans ^ (1 / 2)))
    End Function

    '
    ' g_num is goal number (ノードID)
    '
    Private Sub dijkstra(g_num As Integer)
        ' Fills cost(v) with the cost from v to g_num over the dist matrix, where dist(v, i) is
        ' read as the cost from v to i. g_num is used directly as an array position.
        Dim min As Integer
        Dim v As Integer

        For v = 0 To n - 1
            cost(v) = INF
            used(v) = False
        Next
        cost(g_num) = 0

        Do
            min = INF
            ' min becomes the smallest cost among nodes whose used flag is False.
            For v = 0 To n - 1
                If used(v) = False AndAlso (min > cost(v)) Then
                    min = cost(v)
                End If
            Next

            ' When every remaining cost is INF, no further node can be reached.
            If min = INF Then Exit Do

            For i = 0 To n - 1
                ' All nodes tied at min relax their neighbours in the same pass.
                If cost(i) = min Then
                    For v = 0 To n - 1
                        If cost(v) > dist(v, i) + cost(i) Then
                            cost(v) = dist(v, i) + cost(i)
                        End If
                    Next
                End If
            Next
        Loop
    End Sub

    ''' <summary>
    ''' Runs the same search as Dijkstra_SearchRoot. It works on copies that carry precomputed list
    ''' positions, so the main loop never looks up IDs.
    ''' </summary>
    Public Sub Dijkstra_SearchRoot_B()
        Dim i, j As Integer
        Dim s, g As Integer
        Dim a, b As Integer
        Dim NPR As New List(Of Form1.NodePairCalc_kai)
        Dim NPR2 As New List(Of Form1.NodePairCalc_kai)
        Dim NCDB As New List(Of Form1.NodeCalc)
        Dim NC As Form1.NodeCalc
        Dim NPRDB As New List(Of Form1.NodePairCalc_kai)
        Dim NPRC As Form1.NodePairCalc_kai
        Dim nidx As Integer()

        If (Form1.m_start = Form1.m_goal) Then Exit Sub

        ' Array.IndexOf on this snapshot maps node IDs to positions for the rest of the method.
        nidx = Form1.NodeIDList.ToArray
        Form1.NodeList.Item(Array.IndexOf(nidx, Form1.m_goal)).cost = 0
        Form1.NodeList.Item(Array.IndexOf(nidx, Form1.m_goal)).cost1 = 0
        Form1.NodeList.Item(Array.IndexOf(nidx, Form1.m_goal)).cost2 = 0

        ' NCDB is built in NodeList order, so a position means the same node in both lists.
        For Each nb In Form1.NodeList
            nb.cost = -1
            nb.toGoal = -1
            nb.cost1 = -1
            nb.cost2 = -1

            NC = New Form1.NodeCalc
            NC.id = nb.id
            NC.x = nb.x
            NC.y = nb.y
            NC.cost = nb.cost
            NC.toGoal = nb.toGoal
            NC.cost1 = nb.cost1
            NC.cost2 = nb.cost2
            NCDB.Add(NC)
        Next

        NCDB.Item(Array.IndexOf(nidx, Form1.m_goal)).cost = 0
        NCDB.Item(Array.IndexOf(nidx, Form1.m_goal)).cost1 = 0
        NCDB.Item(Array.IndexOf(nidx, Form1.m_goal)).cost2 = 0

        For Each cb In Form1.NodeConnectList
            NPRC = New Form1.NodePairCalc_kai
            NPRC.n1 = cb.n1
            NPRC.n2 = cb.n2
            NPRC.cost = cb.cost
            NPRC.cost1 = cb.cost1
            NPRC.cost2 = cb.cost2
            ' Each link's end positions are looked up once here, not on every relaxation.
            NPRC.n1idx = Array.IndexOf(nidx, cb.n1)
            NPRC.n2idx = Array.IndexOf(nidx, cb.n2)
            NPRDB.Add(NPRC)
        Next

        '目的地点とリンク
        s = 0 : g = 0 : a = 0 : b = 0
        For Each cc In NPRDB
            If (cc.n1 = Form1.m_goal) OrElse (cc.n2 = Form1.m_goal) Then
                If (cc.n1 = Form1.m_goal) Then
                    s = Form1.m_goal
                    g = cc.n2
                    a = Array.IndexOf(nidx, Form1.m_goal)
                    b = cc.n2idx
                Else
                    s = Form1.m_goal
                    g = cc.n1
                    a = Array.IndexOf(nidx, Form1.m_goal)
                    b = cc.n1idx
                End If
                ' a and b are the positions of s and g, read back later as n1idx and n2idx.
                NPR.Add(New Form1.NodePairCalc_kai(s, g, cc.cost, cc.cost1, cc.cost2, a, b))
            End If
        Next

        Do While NPR.Count > 0
            NPR2.Clear()
            For Each sc In NPR
                i = sc.n1idx
                j = sc.n2idx
                If (NCDB.Item(j).cost < 0) OrElse (NCDB.Item(j).cost > (NCDB.Item(i).cost + sc.cost)) Then
                    NCDB.Item(j).cost = NCDB.Item(i).cost + sc.cost
                    NCDB.Item(j).cost1 = NCDB.Item(i).cost1 + sc.cost1
                    NCDB.Item(j).cost2 = NCDB.Item(i).cost2 + sc.cost2
                    NCDB.Item(j).toGoal = sc.n1
                    For Each ss In NPRDB
                        If (ss.n1 = sc.n2) AndAlso (ss.n2 <> sc.n1) OrElse (ss.n2 = sc.n2) AndAlso (ss.n1 <> sc.n1) Then
                            If (ss.n1 = sc.n2) Then
                                s = sc.n2
                                g = ss.n2
                                a = sc.n2idx
                                b = ss.n2idx
                            Else
                                s = sc.n2
                                g = ss.n1
                                a = sc.n2idx
                                b = ss.n1idx
                            End If
                            NPR2.Add(New Form1.NodePairCalc_kai(s, g, ss.cost, ss.cost1, ss.cost2, a, b))
                        End If
                    Next
                End If
            Next
            NPR.Clear()
            For Each nn In NPR2
                NPR.Add(nn.Clone)
            Next
            NPR2.Clear()
        Loop

        b = Array.IndexOf(nidx, Form1.m_goal)
        ' Walks from the start along toGoal, with j as the current node ID and i as the next one.
        i = NCDB.Item(Array.IndexOf(nidx, Form1.m_start)).toGoal
        j = Form1.m_start
        ' The walk stops on a toGoal of 0 or less. That includes -1, which the goal keeps while
        ' link costs are non-negative, and an unreached start.
        Do While i > 0
            If Form1.NodeIDList.Contains(j) AndAlso Form1.NodeIDList.Contains(i) Then
                s = Array.IndexOf(nidx, j)
                g = Array.IndexOf(nidx, i)
                ' Only nodes on the found path get new values in NodeList; every other node keeps
                ' the -1 set by the reset above.
                Form1.NodeList.Item(s).cost = NCDB.Item(s).cost
                Form1.NodeList.Item(s).cost1 = NCDB.Item(s).cost1
                Form1.NodeList.Item(s).cost2 = NCDB.Item(s).cost2
                Form1.NodeList.Item(s).toGoal = NCDB.Item(s).toGoal
            End If
            j = i
            If Form1.NodeIDList.Contains(i) Then
                i = NCDB.Item(Array.IndexOf(nidx, i)).toGoal
            Else
                i = 0
            End If
        Loop
        ' The goal is copied separately because the walk stops before writing it.
        s = Array.IndexOf(nidx, Form1.m_goal)
        Form1.NodeList.Item(s).cost = NCDB.Item(s).cost
        Form1.NodeList.Item(s).cost1 = NCDB.Item(s).cost1
        Form1.NodeList.Item(s).cost2 = NCDB.Item(s).cost2
        Form1.NodeList.Item(s).toGoal = NCDB.Item(s).toGoal

        Form1.SearchResult = True
    End Sub

End Module
End Namespace
