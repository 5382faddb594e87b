' Builds a tiled background map in a SQLite table and lets the user edit a graph of nodes and
' links by clicking on it. Importing an image scales it to every zoom level from 1 up to ZoomSave,
' cuts each copy into 256-pixel tiles and stores them by 1-based column and row. LoadPic reads
' back the 3x3 block of tiles that starts at PanelStartX/PanelStartY for ZoomCurrent. Click
' handlers turn the cursor into pixels at the current zoom (real_X/real_Y) and at ZoomMax
' (abs_X/abs_Y), then add, move, delete or select items in NodeList and NodeConnectList. Several
' handlers index NodeList with positions taken from NodeIDList, so both lists must stay in the
' same order.
Imports System.Data.SQLite
Imports System.Runtime.InteropServices

Namespace MyRouting
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "MapImageLoad"
    Private Sub LoadPic()

        ' The previous bitmap is disposed before a new one replaces it, so each redraw releases
        ' the old image's resources at once.
        With pictureBoxImage
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With


        ' With the background switch off, the picture stays empty and the database is not opened.
        If BgOn.Checked = False Then
            Exit Sub
        End If

        ConnectionOpen()


        ' Any row from sqlite_master means ImageStore exists; without this check the tile query
        ' would fail on a database that never had an image imported.
        Dim bTable As Boolean = False
        Dim cmdT As SQLiteCommand = _conn.CreateCommand()
        cmdT.CommandText = "SELECT * FROM sqlite_master WHERE type='table' AND name='ImageStore';"
        Dim drT As SQLiteDataReader = cmdT.ExecuteReader()
        Do While (drT.Read())
            bTable = True
        Loop
        drT.Close()
        cmdT.Dispose()

        ' The canvas holds 3x3 tiles of 256 pixels, matching the +2 column and row ranges in the
        ' query below.
        Dim bmpMain As New Bitmap(768, 768)
        Dim g As Graphics = System.Drawing.Graphics.FromImage(bmpMain)
        g.FillRectangle(Brushes.White, 0, 0, bmpMain.Width, bmpMain.Height)

        ' At zoom 1 the scaled image is at most 512 pixels on a side, because ZoomSave makes the
        ' longest side fit 256 * 2^ZoomSave. Everything right of or below 512 is painted grey, and
        ' NodeAdd refuses clicks there.
        If ZoomCurrent = 1 Then
            g.FillRectangle(Brushes.Gray, 512, 0, bmpMain.Width, bmpMain.Height)
            g.FillRectangle(Brushes.Gray, 0, 512, bmpMain.Width, bmpMain.Height)
        End If

        If bTable = True Then

            Dim cmd As SQLiteCommand = _conn.CreateCommand()
            ' Selects at most nine tiles: columns PanelStartX to PanelStartX+2 and rows
            ' PanelStartY to PanelStartY+2 of the current level.
            cmd.CommandText = "SELECT LocX, LocY, ImageBlob FROM ImageStore WHERE ZoomLevel = @ZoomLevel AND LocX >= @LocXMin AND LocX <= @LocXMax AND LocY >= @LocYMin AND LocY <= @LocYMax;"
            cmd.Parameters.AddWithValue("@ZoomLevel", ZoomCurrent)
            cmd.Parameters.AddWithValue("@LocXMin", PanelStartX)
            cmd.Parameters.AddWithValue("@LocXMax", PanelStartX + 2)
            cmd.Parameters.AddWithValue("@LocYMin", PanelStartY)
            cmd.Parameters.AddWithValue("@LocYMax", PanelStartY + 2)
            Dim dr As SQLiteDataReader = cmd.ExecuteReader()
            Dim iConv As New ImageConverter()
            Dim locx As Integer, locy As Integer
            Dim len As Long
            Do While (dr.Read())

                locx = dr.GetInt32(0)
                locy = dr.GetInt32(1)

                ' Called with no buffer, GetBytes returns the blob's length. The array below is
                ' then sized to it, since a VB bound of len-1 gives len bytes.
                len = dr.GetBytes(2, 0, Nothing, 0, Integer.MaxValue)

                Dim buffer(Convert.ToInt32(len - 1)) As Byte

                dr.GetBytes(2, 0, buffer, 0, buffer.Length)

                ' ImageConverter decodes the bytes that SavePic encoded with the same converter.
                Dim bmpT As Bitmap = DirectCast(iConv.ConvertFrom(buffer), Bitmap)

                ' The tile at column PanelStartX lands at x = 0. For example, PanelStartX = 3 and
                ' locx = 5 give x = 512, the third slot.
                g.DrawImage(bmpT, (locx - PanelStartX) * 256, (locy - PanelStartY) * 256, bmpT.Width, bmpT.Height)
                bmpT.Dispose()

            Loop
            dr.Close()
            cmd.Dispose()

        End If

        ' The picture box keeps bmpMain until the next LoadPic call disposes it at the top.
        pictureBoxImage.Image = bmpMain


        ConnectionClose()
        g.Dispose()

    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' The import buttons stay disabled while tiles are written. They are re-enabled when the
        ' dialog is cancelled, when the file is no picture and when the import ends.
        Button2.Enabled = False
        Button11.Enabled = False
        Button12.Enabled = False


        ' The dialog result is not read. A cancelled dialog leaves FileName empty, and the checks
        ' below catch that case.
        Dim ofd As OpenFileDialog = New OpenFileDialog()
        ofd.InitialDirectory = "C:\\"
        ofd.Title = "Select Image File"
        ofd.Filter = "All files (*.*)|*.*"
        ofd.ShowDialog()
        Dim filePath As String = ofd.FileName
        If filePath Is Nothing Then
            Button2.Enabled = True
            Button11.Enabled = True
            Button12.Enabled = True
            Exit Sub
        End If
        If filePath = String.Empty Then
            Button2.Enabled = True
            Button11.Enabled = True
            Button12.Enabled = True
            Exit Sub
        End If

        ' New Bitmap throws ArgumentException for a file it cannot read as an image; the catch
        ' restores the buttons and shows the message.
        Dim bmpBase As Bitmap
        Try
            bmpBase = New Bitmap(filePath)
        Catch ex As ArgumentException
            Button2.Enabled = True
            Button11.Enabled = True
            Button12.Enabled = True
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' ZoomSave is the number of levels needed for the longest side to fit 256 * 2^ZoomSave.
        ' For example, 3000 pixels gives log2(11.72) = 3.55, rounded up to 4. A side of 256 pixels
        ' or less gives 0, so no level is saved.
        Dim ZoomSave As Integer
        If bmpBase.Width > bmpBase.Height Then
            ZoomSave = Math.Ceiling(Math.Log(bmpBase.Width / 256, 2))
        Else
            ZoomSave = Math.Ceiling(Math.Log(bmpBase.Height / 256, 2))
        End If

        ' CreateTable drops any existing ImageStore, so an import replaces every tile of the
        ' previous image.
        CreateTable()

        Dim i As Integer
        For i = 1 To ZoomSave
            Jyokyo.Text = "ZoomLevel=" & i
            Jyokyo.Refresh()
            ' Level i is scaled by 1/2^(ZoomSave-i). With ZoomSave = 4 the rates are 1/8, 1/4, 1/2
            ' and 1, so the top level is full size. SavePic disposes the scaled bitmap it is
            ' given.
            SavePic(filePath, i, Magnify(bmpBase, 1 / (2 ^ (ZoomSave - i)), Drawing2D.InterpolationMode.HighQualityBicubic))
        Next
        bmpBase.Dispose()

        BarSetZoom()

        BarSetHV2()

        ' ZoomCurrent is read from VScrollBar2 only after the two bar setup calls, so LoadPic
        ' queries the level the bar now shows.
        ZoomCurrent = VScrollBar2.Value

        LoadPic()

        DrawAll()

        LevelZoom.Text = VScrollBar2.Value

        JyokyoRefresh()

        Button2.Enabled = True
        Button11.Enabled = True
        Button12.Enabled = True

        MsgBox("done")
    End Sub
    ''' <summary>
    ''' Drops ImageStore if it exists, vacuums, and then creates the table empty. LocX and LocY hold
    ''' the 1-based tile column and row that SavePic writes.
    ''' </summary>
    Private Shared Sub CreateTable()

        ConnectionOpen()


        Dim bTable As Boolean = False

        Dim cmd As SQLiteCommand = _conn.CreateCommand()

        cmd.CommandText = "SELECT * FROM sqlite_master WHERE type='table' AND name='ImageStore';"

        Dim dr As SQLiteDataReader = cmd.ExecuteReader()
        Do While (dr.Read())
            bTable = True
        Loop
        dr.Close()

        If bTable = True Then
            cmd.CommandText = "DROP TABLE ImageStore;"
            cmd.ExecuteNonQuery()
        End If


        ' VACUUM rebuilds the database file so the pages freed by the dropped table are given
        ' back. The reader was closed before this runs.
        cmd.CommandText = "vacuum;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE TABLE ImageStore (Image_id INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT,imageFileName NVARCHAR(20) NULL,ZoomLevel INTEGER NOT NULL, LocX INTEGER NOT NULL, LocY INTEGER NOT NULL, ImageBlob BLOB  NULL)"
        cmd.ExecuteNonQuery()

        dr.Close()
        cmd.Dispose()

        ConnectionClose()

    End Sub
    ''' <summary>
    ''' Same steps as CreateTable but without recreating the table. Afterwards LoadPic finds no
    ''' ImageStore and shows only the blank canvas.
    ''' </summary>
    Private Shared Sub DeleteTable()


        ConnectionOpen()


        Dim bTable As Boolean = False

        Dim cmd As SQLiteCommand = _conn.CreateCommand()

        cmd.CommandText = "SELECT * FROM sqlite_master WHERE type='table' AND name='ImageStore';"

        Dim dr As SQLiteDataReader = cmd.ExecuteReader()
        Do While (dr.Read())
            bTable = True
        Loop
        dr.Close()

        If bTable = True Then
            cmd.CommandText = "DROP TABLE ImageStore;"
            cmd.ExecuteNonQuery()
        End If


        cmd.CommandText = "vacuum;"
        cmd.ExecuteNonQuery()
        dr.Close()
        cmd.Dispose()

        ConnectionClose()

    End Sub
    ''' <summary>
    ''' Cuts bmpBase into 256-pixel tiles and inserts one row per tile with its column i and row j,
    ''' starting at 1. The method disposes bmpBase, so the caller must not use it afterwards.
    ''' </summary>
    Private Sub SavePic(baseFilePath As String, ZoomLevel As Integer, bmpBase As Bitmap)

        ConnectionOpen()

        Dim w As Integer = bmpBase.Width
        Dim h As Integer = bmpBase.Height
        ' Tile counts are rounded up. For example, a width of 375 gives 2 columns, the second
        ' holding 119 pixels.
        Dim locw As Integer = Math.Ceiling(w / 256)
        Dim loch As Integer = Math.Ceiling(h / 256)
        Dim bmpPart As New Bitmap(256, 256)
        Dim g As Graphics = System.Drawing.Graphics.FromImage(bmpPart)

        Dim cmd As SQLiteCommand = _conn.CreateCommand()
        cmd.CommandText = "INSERT INTO ImageStore(imageFileName,ZoomLevel, LocX, LocY, ImageBlob) VALUES (@imageFileName,@ZoomLevel, @LocX, @LocY, @ImageBlob);"
        Dim param As SQLiteParameter
        Dim j, i As Integer
        Dim rui As Integer, yoko As Integer
        For j = 1 To loch
            For i = 1 To locw
                ' The tile canvas is cleared to white each time, so a partial edge tile shows
                ' white beyond its content instead of pixels left from the previous tile.
                g.FillRectangle(Brushes.White, 0, 0, bmpPart.Width, bmpPart.Height)
                ' The last column and row take only what remains. For example, w = 375 and i = 2
                ' give yoko = 375 - 256 = 119, which keeps the Clone rectangle inside the bitmap.
                If i = locw Then
                    yoko = w - ((i - 1) * 256)
                Else
                    yoko = 256
                End If
                If j = loch Then
                    rui = h - ((j - 1) * 256)
                Else
                    rui = 256
                End If
                Dim rectSrc = New Rectangle((i - 1) * 256, (j - 1) * 256, yoko, rui)
                Dim bmpClone As Bitmap = bmpBase.Clone(rectSrc, bmpBase.PixelFormat)
                g.DrawImage(bmpClone, 0, 0, bmpClone.Width, bmpClone.Height)
                bmpClone.Dispose()
                ' One command is reused for every insert, so its parameters are cleared and
                ' rebuilt for each tile.
                cmd.Parameters.Clear()

                param = cmd.CreateParameter()
                param.ParameterName = "@imageFileName"
                param.Value = baseFilePath
                cmd.Parameters.Add(param)

                param = cmd.CreateParameter()
                param.ParameterName = "@ZoomLevel"
                param.Value = ZoomLevel
                cmd.Parameters.Add(param)

                param = cmd.CreateParameter()
                param.ParameterName = "@LocX"
                param.Value = i
                cmd.Parameters.Add(param)

                param = cmd.CreateParameter()
                param.ParameterName = "@LocY"
                param.Value = j
                cmd.Parameters.Add(param)

                param = cmd.CreateParameter()
                Dim iConv As New ImageConverter()
                Dim imageBin() As Byte
                ' The whole 256-pixel canvas is encoded, so every stored tile has the same size
                ' even at the right and bottom edges.
                imageBin = DirectCast(iConv.ConvertTo(bmpPart, GetType(Byte())), Byte())
                param.ParameterName = "@ImageBlob"
                param.Value = imageBin
                cmd.Parameters.Add(param)
                cmd.ExecuteNonQuery()
            Next
        Next

        bmpBase.Dispose()
        g.Dispose()
        cmd.Dispose()
        ConnectionClose()

    End Sub
    ''' <summary>
    ''' Returns a new bitmap of Source scaled by Rate with the chosen interpolation; the caller owns
    ''' the result. Sizes are rounded to whole pixels. If either side would round to 0 (for example
    ''' 300 * 1/1024 = 0.29), an ArgumentException is thrown.
    ''' </summary>
    Private Function Magnify(Source As Bitmap, Rate As Double, Optional Quality As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic) As Bitmap
        'Error Check
        If IsNothing(Source) Then Throw New NullReferenceException("no value Source")
        If ((CInt(Source.Width * Rate) <= 0) OrElse (CInt(Source.Height * Rate) <= 0)) Then
            Throw New ArgumentException("saze<=0 need more Rate")
        End If ' 実処理
        Dim rect As Drawing.Rectangle
        rect.Width = Source.Width * Rate
        rect.Height = Source.Height * Rate
        Dim Canvas As New Bitmap(rect.Width, rect.Height)
        Dim Kamisama As Graphics = Graphics.FromImage(Canvas)
        Kamisama.InterpolationMode = Quality
        ' The rectangle starts at 0,0 and has the canvas size, so the source is stretched across
        ' the whole canvas.
        Kamisama.DrawImage(Source, rect)
        Kamisama.Dispose()
        Return Canvas

    End Function


#End Region

#Region "EditEvent"

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

        ' Tab 0 runs the edit mode whose check box is on; tab 1 only picks route nodes. Before
        ' each action the selected ids are cleared, so only that action can set them.
        Select Case TabControl1.SelectedIndex

            Case 0

                If CheckXY.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    XYcheck()
                End If

                If AddNode.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    NodeAdd()
                    DrawAll()
                End If

                ' These are separate Ifs, so checking SelectNode1 here makes the test further down
                ' true on this same click. Node1Select then runs at the cursor right after the
                ' move.
                If NodeMove.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    MoveNode()
                    DrawAll()
                    SelectNode1.Checked = True
                End If

                If DeleteNode.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    NodeDelete()
                    DrawAll()
                End If

                If AddNPair.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    NPairAdd()
                    DrawAll()
                End If

                If DeleteNPair.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    NPairDelete()
                    DrawAll()
                End If

                If SelectNode1.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    Node1Select()
                    DrawAll()
                End If

                If SelectNPair.Checked = True Then
                    NodeIdSelected = 0
                    NodePairIdSelected = 0
                    NPairSelect()
                    DrawAll()
                End If

            Case 1

                NodeIdSelected = 0
                NodePairIdSelected = 0
                Node1Select()
                DrawAll()


        End Select

        JyokyoRefresh()
    End Sub
    ''' <summary>
    ''' real_X is the pixel in the whole scaled image at the current zoom, with tile column 1 at 0.
    ''' abs_X scales it to ZoomMax. For example, PanelStartX = 3 and p.X = 100 give 612; with
    ''' ZoomMax = 4 and ZoomCurrent = 2 that becomes 2448.
    ''' </summary>
    Private Sub XYcheck()
        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y

        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y

    End Sub
    Private Sub NodeAdd()

        Dim nd As New Node
        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y

        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y


        ' This tests the panel pixel, not real_X, because the grey area is always beyond 511 in
        ' the panel at zoom 1.
        If ZoomCurrent = 1 And (p.X > 511 Or p.Y > 511) Then
            MsgBox("Please put the node in the range of 0-511" & vbCrLf & "(Please click a location that is not in the gray" & ")")
            Exit Sub
        End If

        ' Each node is brought down to current-zoom pixels by dividing and rounding up. A click
        ' whose squared distance is 20 or less (about 4.5 pixels) from any node adds nothing.
        Dim rd As Double = 20
        Dim xc As Integer = real_X, yc As Integer = real_Y
        For Each dr As Node In NodeList
            Dim lxc As Integer = Math.Ceiling(dr.x / (2 ^ (ZoomMax - ZoomCurrent))), lyc As Integer = Math.Ceiling(dr.y / (2 ^ (ZoomMax - ZoomCurrent)))
            If (lxc - xc) * (lxc - xc) + (lyc - yc) * (lyc - yc) <= rd Then
                Exit Sub
            End If
        Next

        ' NodeIdMax only grows, so this method never hands out an id again after its node is
        ' deleted.
        NodeIdMax = NodeIdMax + 1
        nd.id = NodeIdMax
        nd.x = abs_X
        nd.y = abs_Y
        nd.type = Node1_type.Text
        nd.txt1 = Node1_Txt1.Text
        nd.txt2 = Node1_Txt2.Text
        nd.txt3 = Node1_Txt3.Text
        NodeList.Add(nd)

        ' NodeIdListRefresh runs after the add, since other handlers find nodes through NodeIDList
        ' positions.
        NodeIdListRefresh()

    End Sub
    Private Sub MoveNode()

        ' A move needs a selected node whose id is still in NodeIDList.
        If Node1_idx.Text = Nothing OrElse Not NodeIDList.Contains(CInt(Node1_id.Text)) Then
            MessageBox.Show("Select Node First")
            Exit Sub
        End If

        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y

        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y

        ' The target must be clear of every node, including the moving node itself, so a click on
        ' or right beside its current place does nothing.
        Dim rd As Double = 20
        Dim xc As Integer = real_X, yc As Integer = real_Y
        For Each dr As Node In NodeList
            Dim lxc As Integer = Math.Ceiling(dr.x / (2 ^ (ZoomMax - ZoomCurrent))), lyc As Integer = Math.Ceiling(dr.y / (2 ^ (ZoomMax - ZoomCurrent)))
            If (lxc - xc) * (lxc - xc) + (lyc - yc) * (lyc - yc) <= rd Then
                Exit Sub
            End If
        Next

        ' The node is found by its id: a deletion after the selection shifts list positions, so
        ' the position kept in Node1_idx may point at another node.
        NodeList(NodeIDList.IndexOf(CInt(Node1_id.Text))).x = abs_X
        NodeList(NodeIDList.IndexOf(CInt(Node1_id.Text))).y = abs_Y

    End Sub
    Private Sub NodeDelete()
        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y
        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y

        ' The radius here is 10 (about 3.2 pixels), tighter than the one used for adding. Only the
        ' first node hit is deleted.
        Dim rd As Double = 10
        Dim xc As Integer = real_X, yc As Integer = real_Y
        For Each dr As Node In NodeList
            Dim lxc As Integer = Math.Ceiling(dr.x / (2 ^ (ZoomMax - ZoomCurrent))), lyc As Integer = Math.Ceiling(dr.y / (2 ^ (ZoomMax - ZoomCurrent)))
            If (lxc - xc) * (lxc - xc) + (lyc - yc) * (lyc - yc) <= rd Then
                Dim didx As Integer
                Dim j As Integer = 0
                ' Every link that has the node as either end is removed. j advances only when
                ' nothing is removed, because RemoveAt shifts the next link into position j.
                Do While j < NodeConnectList.Count
                    If NodeConnectList(j).n1 = dr.id OrElse NodeConnectList(j).n2 = dr.id Then
                        NodeConnectList.RemoveAt(j)
                    Else
                        j = j + 1
                    End If
                Loop
                didx = NodeList.IndexOf(dr)
                NodeList.RemoveAt(didx)
                ' The loop must end here: NodeList was just changed, and continuing the For Each
                ' over it would throw.
                Exit For
            End If
        Next

        NodeIdListRefresh()


    End Sub
    ''' <summary>
    ''' Adds a link over two clicks. The first hit stores NPairId1 and sets ClickCount to 1. A
    ''' second hit on a different node adds the pair, unless the two nodes are already linked in
    ''' either direction. Any click that completes neither step leaves OnClick at 0 and resets the
    ''' sequence, including a repeat click on the first node.
    ''' </summary>
    Private Sub NPairAdd()
        Dim np As New NodePair
        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y
        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y

        Dim rd As Double = 10
        Dim xc As Integer = real_X, yc As Integer = real_Y
        Dim lxc As Integer, lyc As Integer
        Dim OnClick As Integer = 0
        For Each dr As Node In NodeList
            lxc = Math.Ceiling(dr.x / (2 ^ (ZoomMax - ZoomCurrent))) : lyc = Math.Ceiling(dr.y / (2 ^ (ZoomMax - ZoomCurrent)))
            If (lxc - xc) * (lxc - xc) + (lyc - yc) * (lyc - yc) <= rd Then

                If ClickCount = 0 Then

                    NPairId1 = dr.id
                    ClickCount = ClickCount + 1
                    OnClick = 1
                    Exit For

                ElseIf ClickCount = 1 And NPairId1 <> dr.id Then
                    Dim ndxchk As Boolean = False
                    For Each data As NodePair In NodeConnectList
                        If NPairId1 = data.n1 And dr.id = data.n2 OrElse NPairId1 = data.n2 And dr.id = data.n1 Then
                            ndxchk = True
                            Exit For
                        End If
                    Next

                    If ndxchk = False Then
                        NodePairIdMax = NodePairIdMax + 1
                        np.id = NodePairIdMax
                        np.n1 = NPairId1
                        np.n2 = dr.id
                        np.type = Nc_type.Text
                        np.cost1 = Nc_cost1.Text
                        np.cost2 = Nc_cost2.Text
                        NodeConnectList.Add(np)

                        ClickCount = 0
                        NPairId1 = 0
                        OnClick = 1
                        Exit For
                    End If
                End If

            End If
        Next

        If OnClick = 0 Then
            ClickCount = 0
            NPairId1 = 0
        End If

    End Sub
    Private Sub NPairDelete()
        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y
        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y

        Dim rd As Double = 10
        Dim v1 As Vertex2D, v2 As Vertex2D, d As Double, v3 As Vertex2D

        ' idx12 stays -1 unless a link is hit. The removal happens after the loop because
        ' NodeConnectList cannot change while it is being enumerated.
        Dim idx12 As Integer = -1
        Dim idx1 As Integer, idx2 As Integer

        v3.x = real_X : v3.y = real_Y

        For Each item As NodePair In NodeConnectList

            '2Point in Line
            idx1 = NodeIDList.IndexOf(item.n1)
            ' The link's ends are found by position in NodeIDList and converted to current-zoom
            ' pixels the same way nodes are for hit tests.
            v1.x = Math.Ceiling(NodeList(idx1).x / (2 ^ (ZoomMax - ZoomCurrent)))
            v1.y = Math.Ceiling(NodeList(idx1).y / (2 ^ (ZoomMax - ZoomCurrent)))

            idx2 = NodeIDList.IndexOf(item.n2)
            v2.x = Math.Ceiling(NodeList(idx2).x / (2 ^ (ZoomMax - ZoomCurrent)))
            v2.y = Math.Ceiling(NodeList(idx2).y / (2 ^ (ZoomMax - ZoomCurrent)))

            d = line_seg_point_distance(v1.x, v1.y, v2.x, v2.y, v3.x, v3.y)

            ' The first link whose distance from line_seg_point_distance is 10 or less is removed.
            If d <= rd Then
                idx12 = NodeConnectList.IndexOf(item)
                Exit For
            End If

        Next

        If idx12 >= 0 Then
            NodeConnectList.RemoveAt(idx12)
        End If

    End Sub

    ''' <summary>
    ''' On tab 0 the first node within the radius fills the node editor and the method returns. On
    ''' tab 1 the loop goes on, so a later node in range overwrites an earlier one. If both the
    ''' start and end boxes are checked, the same node fills both.
    ''' </summary>
    Private Sub Node1Select()
        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y

        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y

        Dim rd As Double = 10

        Dim xc As Integer = real_X, yc As Integer = real_Y
        For Each dr As Node In NodeList
            Dim lxc As Integer = Math.Ceiling(dr.x / (2 ^ (ZoomMax - ZoomCurrent))), lyc As Integer = Math.Ceiling(dr.y / (2 ^ (ZoomMax - ZoomCurrent)))
            If (lxc - xc) * (lxc - xc) + (lyc - yc) * (lyc - yc) <= rd Then

                Select Case TabControl1.SelectedIndex
                    Case 0
                        Node1_idx.Text = NodeList.IndexOf(dr)
                        Node1_id.Text = dr.id
                        Node1_x.Text = dr.x
                        Node1_y.Text = dr.y

                        Node1_type.Text = dr.type
                        Node1_Txt1.Text = dr.txt1
                        Node1_Txt2.Text = dr.txt2
                        Node1_Txt3.Text = dr.txt3

                        NodeIdSelected = dr.id
                        Exit Sub

                    Case 1

                        If SelectNodeStart.Checked = True Then
                            SR_Node1_idx.Text = NodeList.IndexOf(dr)
                            SR_Node1_id.Text = dr.id
                            SR_Node1_Txt1.Text = dr.txt1

                            NodeIdSelected = dr.id
                        End If

                        If SelectNodeEnd.Checked = True Then
                            SR_Node2_idx.Text = NodeList.IndexOf(dr)
                            SR_Node2_id.Text = dr.id
                            SR_Node2_Txt1.Text = dr.txt1

                            NodeIdSelected = dr.id
                        End If

                End Select


            End If
        Next

    End Sub
    ''' <summary>
    ''' Fills the link editor from the first link within 10 pixels of the click. If no link is hit,
    ''' the fields keep their values and NodePairIdSelected stays at the 0 the caller set.
    ''' </summary>
    Private Sub NPairSelect()
        Dim v1 As Vertex2D, v2 As Vertex2D, d As Double, v3 As Vertex2D

        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        real_X = ((PanelStartX - 1) * 256) + p.X
        real_Y = ((PanelStartY - 1) * 256) + p.Y

        abs_X = (2 ^ (ZoomMax - ZoomCurrent)) * real_X
        abs_Y = (2 ^ (ZoomMax - ZoomCurrent)) * real_Y

        Dim rd As Double = 10
        Dim idx1 As Integer, idx2 As Integer

        v3.x = real_X : v3.y = real_Y

        For Each item As NodePair In NodeConnectList

            '2Point in Line
            idx1 = NodeIDList.IndexOf(item.n1)
            v1.x = Math.Ceiling(NodeList(idx1).x / (2 ^ (ZoomMax - ZoomCurrent)))
            v1.y = Math.Ceiling(NodeList(idx1).y / (2 ^ (ZoomMax - ZoomCurrent)))

            idx2 = NodeIDList.IndexOf(item.n2)
            v2.x = Math.Ceiling(NodeList(idx2).x / (2 ^ (ZoomMax - ZoomCurrent)))
            v2.y = Math.Ceiling(NodeList(idx2).y / (2 ^ (ZoomMax - ZoomCurrent)))

            d = line_seg_point_distance(v1.x, v1.y, v2.x, v2.y, v3.x, v3.y)

            If d <= rd Then
                Nc_idx.Text = NodeConnectList.IndexOf(item)
                Nc_id.Text = item.id
                Nc_n1.Text = item.n1
                Nc_n2.Text = item.n2
                Nc_type.Text = item.type
                Nc_cost1.Text = item.cost1
                Nc_cost2.Text = item.cost2
                NodePairIdSelected = item.id
                Exit Sub
            End If
        Next

    End Sub
#End Region

End Class
End Namespace
