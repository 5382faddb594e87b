Namespace MyRouting
Partial Public Class Form1

    ''' <summary>
    ''' One row of the batch: the grid row, the two node ids and the results written back to it.
    ''' </summary>
    Public Structure SearchTask
        Public RowNo As Integer
        Public StartId As Integer
        Public Goalid As Integer
        Public Time As Double
        Public Dist1 As Integer
        Public Dist2 As Integer
        Public StartTxt1 As String
        Public StartTxt2 As String
        Public StartTxt3 As String
        Public GoalTxt1 As String
        Public GoalTxt2 As String
        Public GoalTxt3 As String
    End Structure

    ''' <summary>
    ''' A node's working copy in the multi-thread search.
    ''' </summary>
    Public Structure NodeCalcStrt
        Public id As Integer
        Public x As Integer
        Public y As Integer
        Public cost As Integer
        Public toGoal As Integer
        Public cost1 As Integer
        Public cost2 As Integer
    End Structure

    Public Structure Vertex2D
        Public x As Double
        Public y As Double
    End Structure

    Delegate Sub SetProgressValueDelegate(ByVal num As Integer)
    Delegate Sub ThreadCompletedDelegate()
    Delegate Sub ThreadCanceledDelegate()

    ''' <summary>
    ''' Distance from the point (px, py) to the segment between (x1, y1) and (x2, y2).
    ''' </summary>
    Private Function line_seg_point_distance(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                             px As Double, py As Double) As Double
        Dim dx As Double = x2 - x1, dy As Double = y2 - y1
        Dim len2 As Double = dx * dx + dy * dy
        Dim t As Double = 0
        If len2 > 0 Then
            t = Math.Max(0, Math.Min(1, ((px - x1) * dx + (py - y1) * dy) / len2))
        End If
        Dim cx As Double = x1 + t * dx - px, cy As Double = y1 + t * dy - py
        Return Math.Sqrt(cx * cx + cy * cy)
    End Function

    Partial Public Class NodePairCalc
        Public Function Clone() As NodePairCalc
            Return DirectCast(MemberwiseClone(), NodePairCalc)
        End Function
    End Class

    ''' <summary>
    ''' A link for search logic B: NodePairCalc with the positions of both ends in the node list.
    ''' </summary>
    Public Class NodePairCalc_kai

        Public Sub New()
        End Sub

        Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer, ByVal icost As Integer, ByVal icost1 As Integer,
                       ByVal icost2 As Integer, ByVal in1idx As Integer, ByVal in2idx As Integer)
            Me.n1 = n1
            Me.n2 = n2
            cost = icost
            cost1 = icost1
            cost2 = icost2
            n1idx = in1idx
            n2idx = in2idx
        End Sub

        Public Property n1 As Integer
        Public Property n2 As Integer
        Public Property cost As Integer
        Public Property cost1 As Integer
        Public Property cost2 As Integer
        Public Property n1idx As Integer
        Public Property n2idx As Integer

        Public Function Clone() As NodePairCalc_kai
            Return DirectCast(MemberwiseClone(), NodePairCalc_kai)
        End Function

    End Class

End Class
End Namespace
