''' <summary>
''' Edits the network through the map in each edit mode, calling the form's click handler with the
''' cursor placed on map pixels, which equal network coordinates at zoom 1. Each test loads the
''' five-node network first, checks the form's node and link lists and the edit boxes after the
''' clicks, and ends with the refusal messages. The save test writes the network files, loads them
''' back and compares them field by field, and the display test counts drawn pixels as the layer
''' switches change.
''' </summary>
<Collection("App")>
Public Class EditTests
    <Fact>
    Public Sub NodesAreAddedSelectedMovedUpdatedAndDeleted()
        Dim f As Form1 = App()
        LoadNetwork()
        Dim said = Run(Sub()
                           f.AddNode.Checked = True
                           f.Node1_type.Text = "02 Station"
                           f.Node1_Txt1.Text = "Foxtrot"
                           ClickMap(New Point(150, 250))
                           ClickMap(New Point(151, 251))   ' on top of the new node
                           ClickMap(New Point(600, 100))   ' in the grey area at zoom 1
                       End Sub)
        ' Only the out-of-range click gives a message; the click on the new node adds nothing, as
        ' the count of six below shows.
        Assert.Single(said)
        Assert.StartsWith("Please put the node in the range of 0-511", said(0))
        Run(Sub()
                Assert.Equal(6, f.NodeList.Count)
                Dim n = f.NodeList(5)
                Assert.Equal({"6", "150", "250", "02 Station", "Foxtrot"}, {CStr(n.id), CStr(n.x), CStr(n.y), n.type, n.txt1})

                ' Selecting node 2 fills the edit boxes with id 2 at list index 1.
                f.SelectNode1.Checked = True
                ClickMap(New Point(200, 150))
                Assert.Equal({"2", "1", "200", "150", "Bravo"}, {f.Node1_id.Text, f.Node1_idx.Text, f.Node1_x.Text, f.Node1_y.Text, f.Node1_Txt1.Text})

                ' A click in move mode takes the selected node to the click point and leaves it
                ' selected.
                f.NodeMove.Checked = True
                ClickMap(New Point(220, 180))
                Assert.Equal({220, 180}, {f.NodeList(1).x, f.NodeList(1).y})
                Assert.True(f.SelectNode1.Checked)
                Assert.Equal("2", f.Node1_id.Text)

                f.Node1_Txt1.Text = "Bravo2"
                f.Button5.PerformClick()
                Assert.Equal("Bravo2", f.NodeList(1).txt1)

                ' Node 6 gets a link to node 1; deleting node 6 drops the link too.
                f.AddNPair.Checked = True
                ' The first click picks node 6, the second node 1 at (100,100).
                ClickMap(New Point(150, 250))
                ClickMap(New Point(100, 100))
                Assert.Equal(5, f.NodeConnectList.Count)
                f.DeleteNode.Checked = True
                ClickMap(New Point(150, 250))
                Assert.Equal({1, 2, 3, 4, 5}, f.NodeIDList.ToArray())
                Assert.Equal(4, f.NodeConnectList.Count)

                ' Node 3 stays selected while node 1, before it in the list, is deleted; a type
                ' of one character is drawn too.
                f.SelectNode1.Checked = True
                ClickMap(New Point(300, 150))
                f.DeleteNode.Checked = True
                ClickMap(New Point(100, 100))
                f.Node1_type.Text = "1"
                f.Button5.PerformClick()
                f.NodeMove.Checked = True
                ClickMap(New Point(320, 200))
                ' After node 1 goes, node 3 sits at index 1, yet the type update and the move
                ' still act on it, so the selection follows the node and not its old index.
                Assert.Equal({"2:220:180:02 Station", "3:320:200:1", "4:400:100:03 Facility"},
                             f.NodeList.Take(3).Select(Function(nd) nd.id & ":" & nd.x & ":" & nd.y & ":" & nd.type).ToArray())
                ' Deleting the selected node clears the selection, so the move below is refused.
                f.DeleteNode.Checked = True
                ClickMap(New Point(320, 200))
            End Sub)
        Assert.Equal({"Select Node First"}, Run(Sub()
                                                    f.NodeMove.Checked = True
                                                    ClickMap(New Point(350, 250))
                                                End Sub))
        said = Run(Sub()
                       ' An empty index box counts as no selection for the update button.
                       f.Node1_idx.Text = ""
                       f.Button5.PerformClick()
                   End Sub)
        Assert.Equal({"Select Node First"}, said)
    End Sub

    <Fact>
    Public Sub LinksAreAddedSelectedUpdatedAndDeleted()
        Dim f As Form1 = App()
        LoadNetwork()
        Run(Sub()
                f.AddNPair.Checked = True
                ' The new link's type and costs come from the link boxes set before the two
                ' clicks.
                f.Nc_type.Text = "02 Local road"
                f.Nc_cost1.Text = "77"
                f.Nc_cost2.Text = "7"
                ClickMap(New Point(400, 300))
                ClickMap(New Point(400, 100))
                ' The same pair again, the other way round, is refused.
                ClickMap(New Point(400, 100))
                ClickMap(New Point(400, 300))
                ' Node 5 to node 4 becomes link 5, and the reversed pair leaves the count at five.
                Assert.Equal("5:5-4:02 Local road:77:7", LinkList().Last())
                Assert.Equal(5, f.NodeConnectList.Count)

                f.SelectNPair.Checked = True
                ClickMap(New Point(150, 128))   ' 3 px off the middle of link 1-2
                ' Link 1 is found at list index 0, with its two end nodes shown.
                Assert.Equal({"1", "0", "1", "2"}, {f.Nc_id.Text, f.Nc_idx.Text, f.Nc_n1.Text, f.Nc_n2.Text})
                f.Nc_type.Text = "02 Local road"
                f.Nc_cost1.Text = "123"
                f.Nc_cost2.Text = "12"
                f.Button9.PerformClick()
                Assert.Equal("1:1-2:02 Local road:123:12", LinkList()(0))
                ' An empty type is stored as it is while the costs stay.
                f.Nc_type.Text = ""
                f.Button9.PerformClick()
                Assert.Equal("1:1-2::123:12", LinkList()(0))

                f.DeleteNPair.Checked = True
                ClickMap(New Point(350, 128))   ' near link 3-4
                ' Link 3 is removed and the others keep their ids; they are not renumbered.
                Assert.Equal({1, 2, 4, 5}, f.NodeConnectList.Select(Function(l) l.id).ToArray())
            End Sub)
        Dim said = Run(Sub()
                           f.Nc_idx.Text = ""
                           f.Button9.PerformClick()
                       End Sub)
        Assert.Equal({"Select Connect First"}, said)
    End Sub

    <Fact>
    Public Sub SavedNetworkLoadsBackTheSame()
        Dim f As Form1 = App()
        ' With nodes but an empty link file, saving is refused with a single message and no
        ' prompt.
        LoadNetwork(Nodes, "")
        Assert.Equal({"nodes and connects do not exist"}, Run(Sub() f.Button4.PerformClick()))
        LoadNetwork()
        Dim nodesBefore As String() = Nothing
        Run(Sub()
                f.AddNode.Checked = True
                ' A comma inside a text checks that saving and loading keep the field whole.
                f.Node1_Txt1.Text = "Hotel, Main St."
                ClickMap(New Point(250, 350))
                nodesBefore = f.NodeList.Select(Function(n) n.id & "," & n.x & "," & n.y & "," & n.type & "," & n.txt1 & "," & n.txt2 & "," & n.txt3).ToArray()
            End Sub)
        Dim linksBefore = LinkList()
        ' Deleting the file first lets the test see that Cancel on the first prompt writes
        ' nothing.
        File.Delete("NodeData.txt")
        Run(Sub() f.Button4.PerformClick(), DialogResult.Cancel)
        Assert.False(File.Exists("NodeData.txt"))
        Assert.Equal({"Overwrite?", "Saved"}, Run(Sub() f.Button4.PerformClick(), DialogResult.OK, DialogResult.OK))
        ' The new node is the sixth line, written as id, x and y first.
        Assert.StartsWith("6,250,350,", File.ReadAllLines("NodeData.txt")(5))

        LoadNetwork(File.ReadAllText("NodeData.txt"), File.ReadAllText("ConnectData.txt"))
        Run(Sub()
                Assert.Equal(nodesBefore, f.NodeList.Select(Function(n) n.id & "," & n.x & "," & n.y & "," & n.type & "," & n.txt1 & "," & n.txt2 & "," & n.txt3).ToArray())
                Assert.Equal(linksBefore, LinkList())
                ' The reloaded node 6 is drawn at its place on the map.
                Assert.NotEqual(0, Pixel(f.PictureBox1, 250, 350).A)
            End Sub)
    End Sub

    <Fact>
    Public Sub DisplaySwitchesRedraw()
        Dim f As Form1 = App()
        LoadNetwork()
        ' Counts drawn pixels on every second row and column of the 512 by 512 map, 256 x 256
        ' samples; only the order of the counts is checked.
        Dim painted = Function() As Integer
                          Dim bmp = DirectCast(f.PictureBox1.Image, Bitmap), count As Integer = 0
                          For x = 0 To 511 Step 2
                              For y = 0 To 511 Step 2
                                  If bmp.GetPixel(x, y).A <> 0 Then count += 1
                              Next
                          Next
                          Return count
                      End Function
        Run(Sub()
                ' Turning drawing off removes the overlay image; turning it back on draws node 1
                ' at (100,100) again.
                f.DrawOn.Checked = False
                Assert.Null(f.PictureBox1.Image)
                f.DrawOn.Checked = True
                Assert.NotEqual(0, Pixel(f.PictureBox1, 100, 100).A)
                f.BgOn.Checked = False
                Assert.Null(f.pictureBoxImage.Image)
                f.BgOn.Checked = True
                Assert.NotNull(f.pictureBoxImage.Image)
                Dim withAll = painted()
                f.TxtOn.Checked = False
                Dim noTexts = painted()
                f.CstOn.Checked = False
                Dim noCosts = painted()
                f.TxtOn.Checked = True
                f.CstOn.Checked = True
                ' Hiding texts must remove pixels, and hiding costs as well must remove more.
                Assert.True(withAll > noTexts AndAlso noTexts > noCosts)
            End Sub)
    End Sub
End Class
