' Holds one link between node ids n1 and n2 with three integer costs, used as a working copy of a
' NodePair during route searches. In the frontier of Dijkstra_SearchRoot_Multi_A the order of the
' ends matters: n1 is the node that already has a cost and n2 is the node being offered one.
Namespace MyRouting
Partial Public Class Form1

    ' 2点の集合
    Partial Public Class NodePairCalc

        ''' <summary>
        ''' Leaves cost, cost1 and cost2 at 0.
        ''' </summary>
        Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer)
            d_n1 = n1
            d_n2 = n2
        End Sub

        Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer, ByVal icost As Integer)
            d_n1 = n1
            d_n2 = n2
            d_cost = icost
        End Sub

        ''' <summary>
        ''' Builds frontier entries; cost decides the path, and cost1 and cost2 are summed along it.
        ''' </summary>
        Public Sub New(ByVal n1 As Integer, ByVal n2 As Integer, ByVal icost As Integer,
                       ByVal icost1 As Integer, ByVal icost2 As Integer)
            d_n1 = n1
            d_n2 = n2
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

    End Class

End Class
End Namespace
