' Declares the form's controls and the state shared by its node and search code: node and
' node-pair lists, zoom and panel origin values, and coordinate pairs for the cursor and the image
' center before and after conversion. It also holds selected IDs, the search start and goal, and a
' Stopwatch for timing searches. Parallel search work is tracked through completion flags, five
' SearchTask lists, a cancellation flag with its own lock object, and a thread array. The
' constructor builds the controls, and Dispose releases the component container before the base
' form.
Imports System.Threading

Namespace MyRouting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WithEvents control fields have no initializers, so they stay Nothing until assigned;
    ''' nothing should use them before this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), not from
            ' finalization, and the Nothing check covers a form that never created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナによって必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button10 As Button
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents SearchWord As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents LevelZoom As Label
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents RsltDist2 As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents RsltDist1 As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents RsltTime As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents RsltMs As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents RsltSec As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents LogicType As ComboBox
    Friend WithEvents LabelProg As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents RsltMsM As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents RsltSecM As TextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents RsltDist2M As TextBox
    Friend WithEvents Label34 As Label
    Friend WithEvents RsltDist1M As TextBox
    Friend WithEvents Label35 As Label
    Friend WithEvents RsltTimeM As TextBox
    Friend WithEvents Label36 As Label
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents Button8 As Button
    Friend WithEvents SettingText As TextBox
    Friend WithEvents NodeMove As RadioButton
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents SetZoom As ComboBox
    Friend WithEvents LabelAbout As Label
    Friend WithEvents StartId As DataGridViewTextBoxColumn
    Friend WithEvents GoalId As DataGridViewTextBoxColumn
    Friend WithEvents Time As DataGridViewTextBoxColumn
    Friend WithEvents Dist1 As DataGridViewTextBoxColumn
    Friend WithEvents Dist2 As DataGridViewTextBoxColumn
    Friend WithEvents StartTxt1 As DataGridViewTextBoxColumn
    Friend WithEvents StartTxt2 As DataGridViewTextBoxColumn
    Friend WithEvents StartTxt3 As DataGridViewTextBoxColumn
    Friend WithEvents GoalTxt1 As DataGridViewTextBoxColumn
    Friend WithEvents GoalTxt2 As DataGridViewTextBoxColumn
    Friend WithEvents GoalTxt3 As DataGridViewTextBoxColumn
    Friend WithEvents Text1 As DataGridViewTextBoxColumn
    Friend WithEvents Text2 As DataGridViewTextBoxColumn
    Friend WithEvents Text3 As DataGridViewTextBoxColumn
    Friend WithEvents Id As DataGridViewTextBoxColumn
    Friend WithEvents Index As DataGridViewTextBoxColumn
    Friend WithEvents Type As DataGridViewTextBoxColumn
    Friend WithEvents X As DataGridViewTextBoxColumn
    Friend WithEvents Y As DataGridViewTextBoxColumn
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Button14 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents ThreadNum As ComboBox
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button15 As Button

    '変数設定
    'ノード最大ID
    Public NodeIdMax As Integer = 0
    'ノードペア最大ID
    Public NodePairIdMax As Integer = 0
    '最大倍率
    Public ZoomMax As Integer = 1
    '倍率
    Public ZoomCurrent As Integer = 1
    'スタート座標
    Public PanelStartX As Integer = 1
    Public PanelStartY As Integer = 1
    '基点座標（マウス座標から変換する前の座標）
    Public abs_X As Integer = 0
    Public abs_Y As Integer = 0
    '実際の座標
    Public real_X As Integer = 0
    Public real_Y As Integer = 0
    'pictureBoxImageの中央の座標（マウス座標から変換する前の座標）
    Public abs_X_center As Integer = 0
    Public abs_Y_center As Integer = 0
    '実際の座標
    Public real_X_center As Integer = 0
    Public real_Y_center As Integer = 0
    'ノードリスト
    Public NodeList As New List(Of Node)
    Public NodeConnectList As New List(Of NodePair)
    Public NodeIDList As New List(Of Integer)
    'クリックカウント（ノードペア生成で使用）
    Public ClickCount As Integer = 0
    'ノードペア取得用
    Public NPairId1 As Integer = 0
    '探索ノード番号
    Public m_start As Integer = 0
    ''' <summary>
    ''' Until changed, a search runs from node 0 to node 10.
    ''' </summary>
    Public m_goal As Integer = 10
    '選択中のノードID
    Public NodeIdSelected As Integer = 0
    ''' <summary>
    ''' Both selections start at 0, the same value NodeIdMax and NodePairIdMax start from.
    ''' </summary>
    Public NodePairIdSelected As Integer = 0
    '探索結果
    Public SearchResult As Boolean = False
    '探索時間計測用ウォッチ
    Dim sw As New Stopwatch()
    ''' <summary>
    ''' VB array bounds give the upper index, so TaskEndFlg has six elements (0 through 5), while
    ''' five task lists are declared.
    ''' </summary>
    Public TaskEndFlg(5) As Boolean
    ''' <summary>
    ''' No initializer, so this is 0 when the field initializers below run.
    ''' </summary>
    Public MaxTaskNum As Integer
    Public TaskList1 As New List(Of SearchTask)
    Public TaskList2 As New List(Of SearchTask)
    Public TaskList3 As New List(Of SearchTask)
    Public TaskList4 As New List(Of SearchTask)
    Public TaskList5 As New List(Of SearchTask)
    Private _canceled As Boolean = False
    ''' <summary>
    ''' ReadOnly keeps the lock target for _canceled fixed for the form's lifetime, so every thread
    ''' that locks on it uses the same object.
    ''' </summary>
    Private ReadOnly canceledSyncObject As New Object()
    ''' <summary>
    ''' Field initializers run in declaration order before the constructor body, while MaxTaskNum is
    ''' still 0, so this becomes th(-1), an empty array; assigning MaxTaskNum later does not resize
    ''' it.
    ''' </summary>
    Private th(MaxTaskNum - 1) As Thread

End Class
End Namespace
