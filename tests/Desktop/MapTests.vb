Imports System.Data.SQLite

<Collection("App")>
Public Class MapTests
    ''' <summary>
    ''' Reads the zoom level of every row in the tile table, one entry per tile in level order; a
    ''' database without the table gives an empty array, as an empty table does.
    ''' </summary>
    Private Shared Function Levels() As Integer()
        Using conn As New SQLiteConnection("Data Source=Data.db;Version=3;")
            conn.Open()
            Dim cmd = conn.CreateCommand()
            cmd.CommandText = "SELECT COUNT(*) FROM sqlite_master WHERE type='table' AND name='ImageStore';"
            If CLng(cmd.ExecuteScalar()) = 0 Then Return New Integer() {}
            cmd.CommandText = "SELECT ZoomLevel FROM ImageStore ORDER BY ZoomLevel;"
            Dim r = cmd.ExecuteReader()
            Dim found As New List(Of Integer)
            While r.Read()
                found.Add(r.GetInt32(0))
            End While
            Return found.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ImportDeleteAndSetZoom()
        Dim f As Form1 = App()
        ' A red 700 x 500 picture for the import, and a blank 200 x 200 one that is too small to
        ' make tiles.
        Dim picture As String = IO.Path.Combine(IO.Path.GetTempPath(), "map700x500.png")
        Using bmp As New Bitmap(700, 500), g = Graphics.FromImage(bmp)
            g.Clear(Color.Red)
            bmp.Save(picture, Imaging.ImageFormat.Png)
        End Using
        Dim small As String = IO.Path.Combine(IO.Path.GetTempPath(), "map200x200.png")
        Using bmp As New Bitmap(200, 200)
            bmp.Save(small, Imaging.ImageFormat.Png)
        End Using
        SetZoomMax(1)
        ' A picture of 256 px or less leaves the tile table empty; a file that is no picture is refused.
        Dim said = Run(Sub()
                           f.TabControl1.SelectedTab = f.TabPage6
                           f.Button2.PerformClick()
                       End Sub, small)
        Assert.Equal({"done"}, said)
        Assert.Empty(Levels())
        ' The text file gives one message, and the buttons below are enabled again afterwards.
        Assert.Single(Run(Sub() f.Button2.PerformClick(), TempFile("notes.txt", "no picture")))
        Run(Sub() Assert.True(f.Button2.Enabled AndAlso f.Button11.Enabled AndAlso f.Button12.Enabled))
        said = Run(Sub() f.Button2.PerformClick(), picture)
        Assert.Equal({"done"}, said)
        ' 700 px needs two levels: 350x250 (2x1 tiles) and 700x500 (3x2 tiles).
        Assert.Equal({1, 1, 2, 2, 2, 2, 2, 2}, Levels())
        Run(Sub()
                ' After the import the zoom bar reaches level 2, the highest level made.
                Assert.Equal(2, f.VScrollBar2.Maximum)
                ' At zoom 1 the picture is 350 x 250, so (10,10) and (340,240) lie on it, (400,10)
                ' lies in its tile but past the picture and shows white, and (600,10) lies past
                ' the two 256 px tiles and shows gray.
                Assert.True(IsRed(Pixel(f.pictureBoxImage, 10, 10)))
                Assert.True(IsRed(Pixel(f.pictureBoxImage, 340, 240)))
                Assert.Equal(Color.White.ToArgb(), Pixel(f.pictureBoxImage, 400, 10).ToArgb())
                Assert.Equal(Color.Gray.ToArgb(), Pixel(f.pictureBoxImage, 600, 10).ToArgb())
            End Sub)

        ' Cancel keeps the tiles; OK drops them and the map turns blank.
        Run(Sub() f.Button11.PerformClick(), DialogResult.Cancel)
        ' Eight rows remain: two tiles at level 1 and six at level 2.
        Assert.Equal(8, Levels().Length)
        said = Run(Sub() f.Button11.PerformClick(), DialogResult.OK, DialogResult.OK)
        Assert.Equal({"Really Delete?", "finished"}, said)
        Assert.Empty(Levels())
        Run(Sub() Assert.Equal(Color.White.ToArgb(), Pixel(f.pictureBoxImage, 10, 10).ToArgb()))

        ' Setting the highest level again, with no tiles, sets both the scroll bar maximum and the
        ' form's value.
        SetZoomMax(4)
        Run(Sub()
                Assert.Equal(4, f.VScrollBar2.Maximum)
                Assert.Equal(4, f.ZoomMax)
            End Sub)
    End Sub

    <Fact>
    Public Sub ScrollAndZoomMoveTheView()
        Dim f As Form1 = App()
        LoadNetwork()
        SetZoomMax(3)
        Run(Sub()
                f.TabControl1.SelectedTab = f.TabPage1
                ' At zoom 3 the horizontal bar reaches 6; the status text then reports the view
                ' centre, the first tile and the counts of five nodes and four links.
                f.VScrollBar2.Value = 3
                Assert.Equal("3", f.LevelZoom.Text)
                Assert.Equal(6, f.HScrollBar1.Maximum)
                f.HScrollBar1.Value = 3
                Assert.Contains("CenterPosXY(CurrentZoom):895,383", f.Jyokyo.Text)
                Assert.Contains("TileStartXY:3,1", f.Jyokyo.Text)
                Assert.Contains("NodeNum:5, ConnectNum:4", f.Jyokyo.Text)

                ' A double click at (400, 300) on zoom 2 zooms in about that point.
                f.VScrollBar2.Value = 2
                f.CheckXY.Checked = True
                ' The handlers read the cursor, so it is put on the click point before the double
                ' click event is raised.
                Cursor.Position = f.PictureBox1.PointToScreen(New Point(400, 300))
                Handler("PictureBox1_MouseDown", f.PictureBox1, New MouseEventArgs(MouseButtons.Left, 2, 400, 300, 0))
                Assert.Equal(3, f.VScrollBar2.Value)
                ' The click point is given at the highest level 3: (800,600) is twice (400,300).
                Assert.Contains("ClickPosXY(MaxZoom):800,600", f.Jyokyo.Text)
                Assert.Contains("TileStartXY:3,2", f.Jyokyo.Text)

                ' A right click at (100, 100) zooms out about that point.
                Cursor.Position = f.PictureBox1.PointToScreen(New Point(100, 100))
                ' A right button release zooms out one level, from 3 to 2.
                Handler("PictureBox1_MouseUp", f.PictureBox1, New MouseEventArgs(MouseButtons.Right, 1, 100, 100, 0))
                Assert.Equal("2", f.LevelZoom.Text)
                Assert.Contains("ClickPosXY(MaxZoom):612,356", f.Jyokyo.Text)
                Assert.Contains("TileStartXY:1,1", f.Jyokyo.Text)
            End Sub)
    End Sub
End Class
