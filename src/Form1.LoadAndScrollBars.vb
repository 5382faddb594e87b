' Sets up the routing form on load and keeps its map view in step with three scroll bars: two pan
' across a grid of 256-pixel tiles, and one picks the zoom level. Each query opens the shared
' SQLite connection and closes it afterwards, and the highest ZoomLevel in the ImageStore table
' sets the zoom bar's range. Each scroll handler works out the view centre in pixels at the
' current zoom (real_) and scaled up to the deepest zoom (abs_), then calls LoadPic, DrawAll and
' JyokyoRefresh. A zoom change divides the stored abs_ position back down, so the view stays near
' the same spot.
Imports System.Data.SQLite

Namespace MyRouting
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each ConnectionOpen replaces this connection, so each query must open it first and close it
    ''' when done.
    ''' </summary>
    Private Shared _conn As SQLiteConnection = Nothing


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Relative paths such as legend.jpg and Data.db resolve against the application folder
        ' only because of this line.
        System.IO.Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath)



        Me.StartPosition = FormStartPosition.Manual
        Me.DesktopLocation = New Point(0, 0)
        Me.Width = 1192
        Me.Height = 770

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = Not Me.MaximizeBox



        LabelAbout.Text = vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf &
            "  (~o~) MyRouting (~o~)" & vbCrLf & vbCrLf & "             version:0.11" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf &
            "Copyright(c)QuaroLio"



        PictureBox2.Image = System.Drawing.Image.FromFile("legend.jpg")

        Node1_Txt1.Text = "(e)"
        Node1_Txt3.Text = "(e)"
        Nc_cost1.Text = 999
        Nc_cost2.Text = 999
        SettingFileLoad()

        LogicType.Items.Add("A")
        LogicType.Items.Add("B")
        LogicType.Text = "A"

        For i As Integer = 1 To 19
            SetZoom.Items.Add(i)
        Next
        SetZoom.Text = 1


        For i As Integer = 1 To 5
            ThreadNum.Items.Add(i)
        Next
        ThreadNum.Text = 1

        ' BarSetZoom has to run before ZoomCurrent is read from VScrollBar2, because it sets that
        ' bar's maximum.
        BarSetZoom()
        BarSetHV2()

        ZoomCurrent = VScrollBar2.Value

        LoadPic()
        DrawAll()

        ' The centre is the start tile's left edge plus 383 pixels: PanelStartX 1 gives 383, and
        ' PanelStartX 3 gives 895.
        real_X_center = (PanelStartX - 1) * 256 + 383
        real_Y_center = (PanelStartY - 1) * 256 + 383

        ' The scale is 2^(ZoomMax - ZoomCurrent): with ZoomMax 5 and ZoomCurrent 3, a real centre
        ' of 383 becomes 1532.
        abs_X_center = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_X_center
        abs_Y_center = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_Y_center

        real_X = real_X_center
        real_Y = real_Y_center

        abs_X = abs_X_center
        abs_Y = abs_Y_center


        LevelZoom.Text = VScrollBar2.Value

        JyokyoRefresh()

        PictureBox1.Parent = pictureBoxImage
    End Sub

    Private Sub NodeIdListRefresh()

        ' The list is rebuilt from NodeList in its order, so duplicate ids are kept.
        NodeIDList.Clear()

        For Each n As Node In NodeList

            NodeIDList.Add(n.id)

        Next

    End Sub

    Private Sub BarSetZoom()

        Dim tile_z As Integer
        Dim bTable As Boolean = False

        ConnectionOpen()
        Dim cmd As SQLiteCommand = _conn.CreateCommand
        cmd.CommandText = "SELECT * FROM sqlite_master WHERE type='table' AND name='ImageStore';"

        Dim reader As SQLiteDataReader = cmd.ExecuteReader()
        While reader.Read()
            bTable = True
        End While

        ' If the database has no ImageStore table, the zoom range is fixed at 0 to 2.
        If bTable = False Then
            reader.Close()
            ConnectionClose()
            ZoomMax = 2
            VScrollBar2.Maximum = ZoomMax
            cmd.Dispose()
        Else

            reader.Close()

            cmd.CommandText = "SELECT MAX(ZoomLevel) FROM ImageStore;"

            reader = cmd.ExecuteReader()


            If reader.HasRows = False Then
                ConnectionClose()
            Else

                ' An empty table gives one row whose MAX is NULL, which leaves tile_z at 0.
                Do While reader.Read()
                    If Not reader.IsDBNull(0) Then tile_z = reader.GetInt32(0)
                Loop

                ' ZoomMax only grows here, so a stored level below the current ZoomMax leaves it
                ' unchanged.
                If tile_z > ZoomMax Then
                    ZoomMax = tile_z
                End If

                VScrollBar2.Maximum = 1
                VScrollBar2.Maximum = ZoomMax

                reader.Close()
                cmd.Dispose()

                ConnectionClose()

            End If
        End If

    End Sub

    Private Sub BarSetHV2()

        ' A zoom level z has 2^z tiles per side, and the pan range is 2^z - 2 with a floor of 1:
        ' zoom 1 gives 1, and zoom 4 gives 14.
        If Math.Pow(2.0, ZoomCurrent) - 2 < 1 Then
            HScrollBar1.Maximum = 1
        Else
            HScrollBar1.Maximum = Math.Pow(2.0, ZoomCurrent) - 2
        End If

        If Math.Pow(2.0, ZoomCurrent) - 2 < 1 Then
            VScrollBar1.Maximum = 1
        Else
            VScrollBar1.Maximum = Math.Pow(2.0, ZoomCurrent) - 2
        End If


    End Sub

    Private Shared Sub ConnectionOpen()
        _conn = New SQLiteConnection
        _conn.ConnectionString = "Data Source=Data.db;" & "Version=3;"

        _conn.Open()
    End Sub

    Private Shared Sub ConnectionClose()

        _conn.Close()

    End Sub

    ''' <summary>
    ''' Both pan handlers read both bars, so a change on either one recomputes the whole view.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(sender As Object, e As EventArgs) Handles VScrollBar1.ValueChanged

        PanelStartX = HScrollBar1.Value
        PanelStartY = VScrollBar1.Value

        real_X_center = (PanelStartX - 1) * 256 + 383
        real_Y_center = (PanelStartY - 1) * 256 + 383

        abs_X_center = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_X_center
        abs_Y_center = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_Y_center


        real_X = real_X_center
        real_Y = real_Y_center


        LoadPic()
        DrawAll()
        JyokyoRefresh()
    End Sub

    Private Sub HScrollBar1_ValueChanged(sender As Object, e As EventArgs) Handles HScrollBar1.ValueChanged

        PanelStartX = HScrollBar1.Value
        PanelStartY = VScrollBar1.Value

        real_X_center = (PanelStartX - 1) * 256 + 383
        real_Y_center = (PanelStartY - 1) * 256 + 383

        abs_X_center = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_X_center
        abs_Y_center = Math.Pow(2, (ZoomMax - ZoomCurrent)) * real_Y_center


        real_X = real_X_center
        real_Y = real_Y_center


        LoadPic()
        DrawAll()
        JyokyoRefresh()
    End Sub

    Private Sub VScrollBar2_ValueChanged(sender As Object, e As EventArgs) Handles VScrollBar2.ValueChanged

        ZoomCurrent = VScrollBar2.Value


        BarSetHV2()

        ' At ZoomMax 5, moving to zoom 4 turns abs 1532 into ceil(1532 / 2) = 766, and the start
        ' tile becomes ceil(766 / 256) - 1 = 2.
        real_X = Math.Ceiling(abs_X / (Math.Pow(2.0, ZoomMax - ZoomCurrent)))
        real_Y = Math.Ceiling(abs_Y / (Math.Pow(2.0, ZoomMax - ZoomCurrent)))

        PanelStartX = Math.Ceiling(real_X / 256) - 1
        PanelStartY = Math.Ceiling(real_Y / 256) - 1

        ' Each start is held between 1 and Maximum - 2, and the lower bound wins when the bar is
        ' short.
        If PanelStartX > (HScrollBar1.Maximum - 2) Then
            PanelStartX = HScrollBar1.Maximum - 2
        End If

        If PanelStartX < 1 Then
            PanelStartX = 1
        End If

        If PanelStartY > VScrollBar1.Maximum - 2 Then
            PanelStartY = VScrollBar1.Maximum - 2
        End If
        If PanelStartY < 1 Then
            PanelStartY = 1
        End If

        ' Setting a bar to a different value raises its ValueChanged handler, which reloads and
        ' redraws before this method goes on.
        HScrollBar1.Value = PanelStartX
        VScrollBar1.Value = PanelStartY


        real_X_center = (PanelStartX - 1) * 256 + 383
        real_Y_center = (PanelStartY - 1) * 256 + 383


        LoadPic()
        DrawAll()

        LevelZoom.Text = VScrollBar2.Value


        JyokyoRefresh()
    End Sub

End Class


End Namespace
