' Draws the routing network onto PictureBox1 and handles the form's load, save, edit, search and
' route buttons. Node coordinates are divided by 2^(ZoomMax - ZoomCurrent) and shifted by the
' panel start, so that a 768-pixel square (three 256-pixel tiles) is drawn. The same mapping is
' repeated in DrawAll, GoalChange, Draw2Points and DrawCalcLine, so they must change together.
' DrawAll builds a fresh bitmap and then lets DrawCalcLine and Draw2Points paint over it. Nodes
' are found by id through NodeIDList, whose positions index NodeList, so it has to be refreshed
' after loading.
Imports System.Data.SQLite
Imports System.Drawing.Imaging '追加

Namespace MyRouting
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the whole picture: edges first, so nodes are painted over them, then the search
    ''' route and endpoints. Pen, brush and font are shared by both loops and disposed at the end.
    ''' The bitmap is handed to PictureBox1 and freed on the next call.
    ''' </summary>
    Private Sub DrawAll()

        Dim X As Integer
        Dim Y As Integer
        Dim n1 As Integer
        Dim n2 As Integer
        Dim myPen As Pen
        Dim myTexture As Bitmap
        Dim font As Font
        Dim b As Graphics
        Dim myBrush As SolidBrush
        Dim EllRange As Integer
        Dim EllRange2 As Integer
        Dim a As Point
        Dim b1 As Point
        Dim c As Point

        ' The previous bitmap is freed before anything else, so with drawing switched off the box
        ' is left blank rather than showing a stale picture.
        With PictureBox1
            If Not .Image Is Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
        End With

        If DrawOn.Checked = False Then Exit Sub
        myTexture = New Bitmap(PictureBox1.Width, PictureBox1.Height)

        b = Graphics.FromImage(myTexture)
        myPen = New System.Drawing.Pen(System.Drawing.Color.Gray, 1)

        font = New Font("MS UI Gothic", 9)
        myBrush = New SolidBrush(Color.Gray)

        a = New Point(0, 0)
        b1 = New Point(0, 0)
        c = New Point(0, 0)
        For Each N As NodePair In NodeConnectList
            n1 = NodeIDList.IndexOf(N.n1)
            n2 = NodeIDList.IndexOf(N.n2)
            ' Screen position of an end: divide by 2^(ZoomMax - ZoomCurrent), then subtract
            ' (PanelStartX - 1) * 256. For x = 5000, ZoomMax 18, ZoomCurrent 16 and PanelStartX 5:
            ' 5000 / 4 = 1250, minus 1024, gives 226.
            a.X = Math.Ceiling((NodeList(n1).x / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartX - 1)) * 256)
            a.Y = Math.Ceiling((NodeList(n1).y / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartY - 1)) * 256)
            b1.X = Math.Ceiling((NodeList(n2).x / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartX - 1)) * 256)
            b1.Y = Math.Ceiling((NodeList(n2).y / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartY - 1)) * 256)
            ' An edge is drawn only when both ends lie inside the 768 by 768 area; one end off
            ' screen hides the whole edge, its cost label included.
            If a.X >= 0 AndAlso a.X < 768 AndAlso a.Y >= 0 AndAlso a.Y < 768 AndAlso b1.X >= 0 AndAlso b1.X < 768 AndAlso b1.Y >= 0 AndAlso b1.Y < 768 Then
                ' The selected connection is drawn 3 pixels wide, the others 2.
                If NodePairIdSelected = N.id Then
                    myPen.Width = 3
                Else
                    myPen.Width = 2
                End If
                ' The first two characters of type pick the colour. A code other than those listed
                ' keeps whatever colour the pen and brush held last.
                Select Case Strings.Left(N.type, 2)
                    Case "01"
                        myPen.Color = Color.Purple
                        myBrush.Color = Color.Purple
                    Case "02"
                        myPen.Color = Color.Blue
                        myBrush.Color = Color.Blue
                    Case "03"
                        myPen.Color = Color.Green
                        myBrush.Color = Color.Green
                End Select
                b.DrawLine(myPen, a, b1)

                ' c is the midpoint, rounded up from the smaller coordinate: ends at X 10 and 15
                ' give 10 + Ceiling(2.5) = 13, whichever end is a.
                If b1.X > a.X Then
                    c.X = a.X + Math.Ceiling(((b1.X - a.X)) / 2)
                Else
                    c.X = b1.X + Math.Ceiling(((a.X - b1.X)) / 2)
                End If

                If b1.Y > a.Y Then
                    c.Y = a.Y + Math.Ceiling(((b1.Y - a.Y)) / 2)
                Else
                    c.Y = b1.Y + Math.Ceiling(((a.Y - b1.Y)) / 2)
                End If

                ' The cost label sits 5 pixels up and left of the midpoint. It turns the brush
                ' crimson, and a node drawn later whose type code is not listed keeps that
                ' crimson.
                If (CstOn.Checked) Then
                    myBrush.Color = Color.Crimson
                    ' The font is replaced for each label and the old one disposed; only the last
                    ' font reaches the final Dispose.
                    font.Dispose()
                    font = New Font("ＭＳ Ｐゴシック", 12, FontStyle.Bold)
                    b.DrawString(N.cost1, font, myBrush, c.X - 5, c.Y - 5)
                End If

            End If

        Next

        EllRange = 8
        EllRange2 = Math.Ceiling(EllRange / 2)
        For Each N As Node In NodeList
            X = Math.Ceiling((N.x / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartX - 1)) * 256)
            Y = Math.Ceiling((N.y / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartY - 1)) * 256)
            If X >= 0 AndAlso X < 768 AndAlso Y >= 0 AndAlso Y < 768 Then

                ' The selected node gets a 10-pixel dot, the others 6. EllRange2 is half of it, so
                ' the dot is centred on the node with radius 5 or 3.
                If NodeIdSelected = N.id Then EllRange = 10 Else EllRange = 6
                EllRange2 = Math.Ceiling(EllRange / 2)

                ' Node types add code 04, dark orange, to the edge colours.
                Select Case Strings.Left(N.type, 2)
                    Case "01"
                        myBrush.Color = Color.Purple
                    Case "02"
                        myBrush.Color = Color.Blue
                    Case "03"
                        myBrush.Color = Color.Green
                    Case "04"
                        myBrush.Color = Color.DarkOrange
                End Select

                b.FillEllipse(myBrush, X - EllRange2, Y - EllRange2, EllRange, EllRange)
                ' Node text is drawn in the node's own brush colour, 5 pixels right of and above
                ' its centre.
                If TxtOn.Checked Then
                    font.Dispose()
                    font = New Font("MS UI Gothic", 9)
                    b.DrawString(N.txt1, font, myBrush, X + 5, Y - 5)
                End If
            End If
        Next

        ' The Graphics, pen, font and brush are released here, but the bitmap is not: it now
        ' belongs to PictureBox1 until the next DrawAll disposes it.
        b.Dispose()
        myPen.Dispose()
        font.Dispose()
        myBrush.Dispose()
        PictureBox1.Image = myTexture

        ' The route and endpoints are painted onto PictureBox1.Image, so they must come after the
        ' image is assigned above. They are left out once a deletion or a load has removed either
        ' end.
        If SearchResult = True AndAlso NodeIDList.Contains(m_start) AndAlso NodeIDList.Contains(m_goal) Then
            DrawCalcLine()
            Draw2Points()
        End If

    End Sub

    Private Sub GoalChange()

        Dim Dif As Double = 100
        ' The cursor is turned into PictureBox1 client coordinates, the space in which node
        ' positions are computed below.
        Dim p As Point = PictureBox1.PointToClient(Cursor.Position)
        Dim MP_X As Integer = p.X
        Dim MP_Y As Integer = p.Y
        Dim NX As Integer
        Dim NY As Integer

        For Each N As Node In NodeList
            NX = Math.Ceiling((N.x / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartX - 1)) * 256)
            NY = Math.Ceiling((N.y / (2 ^ (ZoomMax - ZoomCurrent))) - ((PanelStartY - 1)) * 256)
            ' Compares squared distance with 100, so a node within 10 pixels counts. The node is
            ' placed on screen as DrawAll draws it, at the current zoom and pan. The first match in
            ' list order wins, and m_goal gets its id. If nothing is close, m_goal is unchanged.
            If ((NX - MP_X) * (NX - MP_X) + (NY - MP_Y) * (NY - MP_Y)) <= Dif Then
                m_goal = N.id
                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' Marks the search's start and goal with 12-pixel red dots on top of the bitmap DrawAll just
    ''' built. It needs PictureBox1.Image set and both ids present in NodeIDList, which DrawAll
    ''' checks before calling it.
    ''' </summary>
    Private Sub Draw2Points()

        Dim bmp As Bitmap
        bmp = PictureBox1.Image
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim myBrush As SolidBrush = New SolidBrush(Color.Red)
        Dim EllRange As Integer = 12
        Dim EllRange2 As Integer = Math.Ceiling(EllRange / 2)
        Dim n1 As Integer
        Dim n2 As Integer
        n1 = NodeIDList.IndexOf(m_start)
        n2 = NodeIDList.IndexOf(m_goal)

        Dim a As Point = New Point(0, 0)
        Dim b As Point = New Point(0, 0)

        a.X = Math.Ceiling((NodeList(n1).x / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartX - 1)) * 256))
        a.Y = Math.Ceiling((NodeList(n1).y / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartY - 1)) * 256))
        b.X = Math.Ceiling((NodeList(n2).x / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartX - 1)) * 256))
        b.Y = Math.Ceiling((NodeList(n2).y / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartY - 1)) * 256))

        ' Each end is tested on its own, so one dot can show while the other is off screen.
        If a.X >= 0 AndAlso a.X < 768 AndAlso a.Y >= 0 AndAlso a.Y < 768 Then
            g.FillEllipse(myBrush, a.X - EllRange2, a.Y - EllRange2, EllRange, EllRange)
        End If
        If b.X >= 0 AndAlso b.X < 768 AndAlso b.Y >= 0 AndAlso b.Y < 768 Then
            g.FillEllipse(myBrush, b.X - EllRange2, b.Y - EllRange2, EllRange, EllRange)
        End If

        g.Dispose()
        myBrush.Dispose()
        PictureBox1.Image = bmp

    End Sub

    ''' <summary>
    ''' Draws the found route as a 4-pixel red line by following toGoal links from m_start: each
    ''' node's toGoal holds the id of the next node, and zero or less ends the walk. For start 7
    ''' with links 7 to 3, 3 to 9 and 9 to 0, segments 7-3 and 3-9 are drawn.
    ''' </summary>
    Private Sub DrawCalcLine()

        Dim bmp As Bitmap
        bmp = PictureBox1.Image
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim myPen As Pen
        Dim n1 As Integer
        Dim n2 As Integer
        Dim n3 As Integer
        Dim j As Integer
        ' n2 is the node the current segment starts from, n1 the one it ends at.
        n1 = NodeList(NodeIDList.IndexOf(m_start)).toGoal
        n2 = m_start

        myPen = New System.Drawing.Pen(System.Drawing.Color.Red, 4)

        Dim a As Point = New Point(0, 0)
        Dim b As Point = New Point(0, 0)

        While n1 > 0
            ' A link to an id missing from NodeIDList draws nothing, and the step below then ends
            ' the walk.
            If NodeIDList.Contains(n2) AndAlso NodeIDList.Contains(n1) Then
                n3 = NodeIDList.IndexOf(n2)
                j = NodeIDList.IndexOf(n1)
                a.X = Math.Ceiling((NodeList(n3).x / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartX - 1)) * 256))
                a.Y = Math.Ceiling((NodeList(n3).y / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartY - 1)) * 256))
                b.X = Math.Ceiling((NodeList(j).x / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartX - 1)) * 256))
                b.Y = Math.Ceiling((NodeList(j).y / (2 ^ (ZoomMax - ZoomCurrent))) - (((PanelStartY - 1)) * 256))
                ' As in DrawAll, a segment is drawn only with both ends on screen; hidden segments
                ' are skipped but the walk goes on.
                If a.X >= 0 AndAlso a.X < 768 AndAlso a.Y >= 0 AndAlso a.Y < 768 AndAlso b.X >= 0 AndAlso b.X < 768 AndAlso b.Y >= 0 AndAlso b.Y < 768 Then
                    g.DrawLine(myPen, a, b)
                End If
            End If

            n2 = n1
            ' Advance one hop; an unknown id becomes 0 so the loop ends.
            If NodeIDList.Contains(n1) Then
                n1 = NodeList(NodeIDList.IndexOf(n1)).toGoal
            Else
                n1 = 0
            End If
        End While

        g.Dispose()
        myPen.Dispose()
        PictureBox1.Image = bmp

    End Sub

    ''' <summary>
    ''' Replaces NodeList and NodeConnectList with the contents of NodeData.txt and ConnectData.txt,
    ''' read as Shift_JIS from the current directory. If either file is missing it only writes a
    ''' console message, and both lists stay as they were. NodeIDList is not rebuilt here, so
    ''' callers must refresh it before drawing.
    ''' </summary>
    Private Sub FileLoad_A()

        Dim fs As System.IO.StreamReader
        Dim fsC As System.IO.StreamReader
        Dim NodeFileName As String = "NodeData.txt"
        Dim ConnectFileName As String = "ConnectData.txt"

        If Not System.IO.File.Exists(NodeFileName) OrElse
            Not System.IO.File.Exists(ConnectFileName) Then
            Console.WriteLine("ファイルが見つかりませんでした。")
            Exit Sub
        End If

        fs = New System.IO.StreamReader(NodeFileName, System.Text.Encoding.GetEncoding("shift_jis"))
        fsC = New System.IO.StreamReader(ConnectFileName, System.Text.Encoding.GetEncoding("shift_jis"))

        ' The readers are closed in Finally, so a malformed line does not leave the files open.
        Try
            ' NodeIdMax and NodePairIdMax end up as the highest ids read, or 0 when a file has no
            ' lines.
            Me.NodeIdMax = 0
            Me.NodePairIdMax = 0
            Dim TmpZoom As Integer

            NodeList.Clear()
            ' Node line layout: id,x,y,type,txt1,txt2,txt3,zoom. A text field in quotes may hold
            ' commas, and quotes around the text fields are trimmed. The first blank line ends
            ' reading, and any lines after it are ignored.
            While fs.Peek() >= 0
                Dim rline As String = fs.ReadLine()
                If rline = "" Then
                    Exit While
                Else
                    Dim result() As String = CsvFields(rline)
                    Dim newnode As New Node
                    ' Integer.Parse throws on a non-numeric field; the exception leaves the method
                    ' after the readers close, with the lists holding only the lines read so far.
                    If Integer.Parse(result(0)) > Me.NodeIdMax Then
                        Me.NodeIdMax = Integer.Parse(result(0))
                    End If
                    newnode.id = Integer.Parse(result(0))
                    newnode.x = Integer.Parse(result(1))
                    newnode.y = Integer.Parse(result(2))
                    newnode.type = result(3).Trim(ControlChars.Quote)
                    newnode.txt1 = result(4).Trim(ControlChars.Quote)
                    newnode.txt2 = result(5).Trim(ControlChars.Quote)
                    newnode.txt3 = result(6).Trim(ControlChars.Quote)
                    Me.NodeList.Add(newnode)
                    TmpZoom = Integer.Parse(result(7))
                    ' ZoomMax can only grow here: it becomes the largest zoom in the file, or
                    ' keeps its earlier value if that is larger.
                    If TmpZoom > ZoomMax Then ZoomMax = TmpZoom
                End If
            End While

            VScrollBar2.Maximum = 1
            VScrollBar2.Maximum = ZoomMax

            NodeConnectList.Clear()
            ' Connection line layout: id,n1,n2,type,cost1,cost2, where n1 and n2 are node ids; the
            ' same blank-line rule applies.
            While fsC.Peek() >= 0
                Dim rline As String = fsC.ReadLine()
                If rline = "" Then
                    Exit While
                Else
                    Dim result() As String = CsvFields(rline)
                    Dim newnode As New NodePair
                    If Integer.Parse(result(0)) > Me.NodePairIdMax Then
                        Me.NodePairIdMax = Integer.Parse(result(0))
                    End If
                    newnode.id = Integer.Parse(result(0))
                    newnode.n1 = Integer.Parse(result(1))
                    newnode.n2 = Integer.Parse(result(2))
                    newnode.type = result(3).Trim(ControlChars.Quote)
                    newnode.cost1 = Integer.Parse(result(4))
                    newnode.cost2 = Integer.Parse(result(5))
                    Me.NodeConnectList.Add(newnode)
                End If
            End While

        Finally
            If fs IsNot Nothing Then fs.Close()
            If fsC IsNot Nothing Then fsC.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites both data files in Shift_JIS with one line per node and per connection, in list
    ''' order, using the layouts FileLoad_A reads. Numbers become text through the language's
    ''' implicit conversion.
    ''' </summary>
    Private Sub FileSave_A()
        Dim fs As System.IO.StreamWriter
        Dim fsC As System.IO.StreamWriter
        fs = New System.IO.StreamWriter("NodeData.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
        fsC = New System.IO.StreamWriter("ConnectData.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))
        For Each newnode As Node In Me.NodeList
            ' Every node line is written with the current ZoomMax, the scale of all coordinates. The
            ' trailing empty element ends each line with a comma, which loading ignores. The texts
            ' are written in quotes, so a text containing a comma stays one field when reloaded.
            Dim strWriteData() As String = {newnode.id, newnode.x, newnode.y, CsvText(newnode.type), CsvText(newnode.txt1), CsvText(newnode.txt2), CsvText(newnode.txt3), ZoomMax, ""}
            Dim strLine As String = String.Join(",", strWriteData)
            fs.WriteLine(strLine)
        Next
        fs.Close()
        For Each newnodePair As NodePair In Me.NodeConnectList
            ' For id 4 joining nodes 7 and 3 with type 01 and costs 120 and 30, the line reads
            ' 4,7,3,"01",120,30, ending in the empty field's comma.
            Dim strWriteData() As String = {newnodePair.id, newnodePair.n1, newnodePair.n2, CsvText(newnodePair.type), newnodePair.cost1, newnodePair.cost2, ""}
            Dim strLine As String = String.Join(",", strWriteData)
            fsC.WriteLine(strLine)
        Next
        fsC.Close()
    End Sub

    ' A text field in quotes, with its own quotes doubled.
    Private Shared Function CsvText(ByVal s As String) As String
        ' For ab"c the result is "ab""c", which CsvFields reads back as ab"c.
        Return ControlChars.Quote & Replace(s, ControlChars.Quote, ControlChars.Quote & ControlChars.Quote) & ControlChars.Quote
    End Function

    ' The fields of one line, split at commas outside quotes.
    Private Shared Function CsvFields(ByVal line As String) As String()
        ' A TextFieldParser over the single line removes enclosing quotes and turns doubled quotes
        ' back into one. A trailing comma yields one more, empty, field, so saved lines give one
        ' field beyond the layout.
        Using parser As New FileIO.TextFieldParser(New System.IO.StringReader(line))
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            parser.TrimWhiteSpace = False
            Return parser.ReadFields()
        End Using
    End Function


    ''' <summary>
    ''' Loads both files, then calls BarSetHV2 and NodeIdListRefresh before drawing;
    ''' NodeIdListRefresh has to run before DrawAll, which finds nodes by id through NodeIDList. The
    ''' finished message appears even when the files were missing.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        FileLoad_A()
        Call BarSetHV2()
        Call NodeIdListRefresh()
        DrawAll()
        JyokyoRefresh()
        MessageBox.Show("finished")
    End Sub

    ''' <summary>
    ''' Saving is refused while either list is empty, so an unloaded session cannot overwrite the
    ''' files with nothing. The confirmation defaults to Cancel, and Cancel leaves the files
    ''' untouched.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If NodeList.Count = 0 OrElse NodeConnectList.Count = 0 Then
            MessageBox.Show("nodes and connects do not exist")
            Exit Sub
        End If
        Dim result = MessageBox.Show("Overwrite?",
            "Save",
            MessageBoxButtons.OKCancel,
            MessageBoxIcon.Exclamation,
            MessageBoxDefaultButton.Button2)
        Select Case result
            Case DialogResult.Yes
            Case DialogResult.Cancel
                Exit Sub
        End Select

        FileSave_A()

        MessageBox.Show("Saved")

    End Sub

    ''' <summary>
    ''' Copies the edited type and texts from the Node1 fields into the node whose id is shown. It
    ''' requires a shown index and an id known to NodeIDList.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        If Node1_idx.Text = Nothing OrElse Not NodeIDList.Contains(CInt(Node1_id.Text)) Then
            MessageBox.Show("Select Node First")
            Exit Sub
        End If
        ' The node is found by its id, as in MoveNode, because a deletion shifts list positions.
        NodeList(NodeIDList.IndexOf(CInt(Node1_id.Text))).type = Node1_type.Text
        NodeList(NodeIDList.IndexOf(CInt(Node1_id.Text))).txt1 = Node1_Txt1.Text
        NodeList(NodeIDList.IndexOf(CInt(Node1_id.Text))).txt2 = Node1_Txt2.Text
        NodeList(NodeIDList.IndexOf(CInt(Node1_id.Text))).txt3 = Node1_Txt3.Text

        DrawAll()

    End Sub

    Private Sub DrawOn_CheckedChanged(sender As Object, e As EventArgs) Handles DrawOn.CheckedChanged
        DrawAll()
    End Sub

    ''' <summary>
    ''' Edits the connection at the list position given in Nc_idx, not by id; the costs must be
    ''' whole numbers or Integer.Parse throws.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        If Nc_idx.Text = Nothing Then
            MessageBox.Show("Select Connect First")
            Exit Sub
        End If
        NodeConnectList(CInt(Nc_idx.Text)).type = Nc_type.Text
        NodeConnectList(CInt(Nc_idx.Text)).cost1 = Integer.Parse(Nc_cost1.Text)
        NodeConnectList(CInt(Nc_idx.Text)).cost2 = Integer.Parse(Nc_cost2.Text)

        DrawAll()

    End Sub

    ''' <summary>
    ''' The background toggle reloads the picture through LoadPic instead of redrawing the network.
    ''' </summary>
    Private Sub BgOn_CheckedChanged(sender As Object, e As EventArgs) Handles BgOn.CheckedChanged
        LoadPic()
    End Sub

    Private Sub TxtOn_CheckedChanged(sender As Object, e As EventArgs) Handles TxtOn.CheckedChanged
        DrawAll()
    End Sub

    Private Sub CstOn_CheckedChanged(sender As Object, e As EventArgs) Handles CstOn.CheckedChanged
        DrawAll()
    End Sub

    ''' <summary>
    ''' Runs a route search between the two selected nodes and times it. Both ids must be known to
    ''' NodeIDList. Dijkstra_SetAllCost runs first, then the variant chosen in LogicType.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If SR_Node1_idx.Text = "" OrElse SR_Node2_idx.Text = "" OrElse
            Not NodeIDList.Contains(CInt(SR_Node1_id.Text)) OrElse Not NodeIDList.Contains(CInt(SR_Node2_id.Text)) Then
            MessageBox.Show("Select Node")
            Exit Sub
        End If
        ' The stopwatch covers cost setup, the search and the redraw, and stops before the result
        ' fields and the message box.
        sw.Reset()
        sw.Start()
        ' The button stays disabled until the done message is closed, so a second search cannot
        ' start meanwhile.
        Button1.Enabled = False
        m_start = CInt(SR_Node1_id.Text)
        m_goal = CInt(SR_Node2_id.Text)
        Call Dijkstra_SetAllCost()
        Select Case LogicType.Text
            Case "A"
                Call Dijkstra_SearchRoot()
            Case "B"
                Call Dijkstra_SearchRoot_B()
            Case "C"
        End Select
        DrawAll()
        sw.Stop()
        ' The totals are read from the start node's cost fields; cost is shown divided by 1000, so
        ' 12500 appears as 12.5.
        RsltTime.Text = NodeList(NodeIDList.IndexOf(m_start)).cost / 1000
        RsltDist1.Text = NodeList(NodeIDList.IndexOf(m_start)).cost1
        RsltDist2.Text = NodeList(NodeIDList.IndexOf(m_start)).cost2
        ' The colons are escaped because a custom TimeSpan format accepts them only as escaped
        ' literals.
        RsltSec.Text = sw.Elapsed.ToString("hh\:mm\:ss")
        RsltMs.Text = sw.ElapsedMilliseconds
        MessageBox.Show("done")
        Button1.Enabled = True
    End Sub

    Private Sub SearchWord_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SearchWord.KeyPress

        ' Only the Enter key starts a search.
        If e.KeyChar = ControlChars.Cr Then
            Call WordSearch(SearchWord.Text)
        End If

    End Sub

    ''' <summary>
    ''' Fills DataGridView2 with nodes matching any of the words. A full-width space also separates
    ''' words. Each node is matched against one string of id, x, y, type and texts joined by
    ''' underscores, so a word can hit a number or span fields.
    ''' </summary>
    Private Sub WordSearch(ByVal SearchChar As String)

        Dim SearchSplit() As String
        DataGridView2.AllowUserToAddRows = False
        DataGridView2.Rows.Clear()

        ' Repeated, leading or trailing spaces give empty words, and an empty word is found in
        ' every string, so such a query lists every node.
        SearchSplit = Split(SearchChar.Replace("　", " "), " ")

        Dim SearchFlg As Integer = 0
        Dim SearchWord As String
        Dim k As Integer
        Dim r As Integer

        For Each N As Node In NodeList

            SearchFlg = 0

            SearchWord = N.id & "_" & N.x & "_" & N.y & "_" & N.type & "_" & N.txt1 & "_" & N.txt2 & "_" & N.txt3

            For k = 0 To SearchSplit.Count - 1
                ' Matching is case-sensitive; a node counts when at least one word is found.
                If SearchWord.IndexOf(SearchSplit(k)) >= 0 Then SearchFlg += 1
            Next

            If SearchFlg > 0 Then
                DataGridView2.Rows.Add()
                r = DataGridView2.Rows.Count - 1

                ' Column order: three texts, id, list position, type, x, y.
                ' DataGridView2_CellClick reads the id from column 3 and the position from column
                ' 4.
                DataGridView2.Rows(r).Cells(0).Value = N.txt1
                DataGridView2.Rows(r).Cells(1).Value = N.txt2
                DataGridView2.Rows(r).Cells(2).Value = N.txt3
                DataGridView2.Rows(r).Cells(3).Value = N.id
                DataGridView2.Rows(r).Cells(4).Value = NodeList.IndexOf(N)
                DataGridView2.Rows(r).Cells(5).Value = N.type
                DataGridView2.Rows(r).Cells(6).Value = N.x
                DataGridView2.Rows(r).Cells(7).Value = N.y
            End If

        Next

    End Sub

    ''' <summary>
    ''' Loads a CSV of start and goal ids into DataGridView1 after asking for the file. Nodes and
    ''' connections must be loaded first. The first row must be the header StartId,GoalId, otherwise
    ''' nothing is loaded.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        If NodeList.Count = 0 OrElse NodeConnectList.Count = 0 Then
            MessageBox.Show("please load nodes and connects file first")
            Exit Sub
        End If

        'ファイルダイアログクラス
        Dim fd As New OpenFileDialog

        'デフォルトで表示されるファイル名
        fd.FileName = "input.csv"
        'デフォルトで表示されるディレクトリ
        fd.InitialDirectory = IO.Directory.GetCurrentDirectory()
        'ファイルの種類
        fd.Filter = "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"

        '最初に選択されるファイルの種類
        fd.FilterIndex = 1
        'ダイアログボックスのタイトル
        fd.Title = "select file"
        'ダイアログボックスを閉じる前に、現在のディレクトリを復元する
        fd.RestoreDirectory = True
        '存在しないファイルの名前が指定されたとき、エラーメッセージを表示する
        'デフォルトでTrue
        fd.CheckFileExists = True
        '存在しないパスが指定されたとき、エラーメッセージを表示する
        'デフォルトでTrue
        fd.CheckPathExists = True

        'ダイアログを表示する
        If fd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If

        'CSV開く方法
        Dim cParser As New Global.Microsoft.VisualBasic.FileIO.TextFieldParser(fd.FileName, System.Text.Encoding.GetEncoding("Shift_JIS"))
        cParser.TextFieldType = FileIO.FieldType.Delimited
        cParser.SetDelimiters(",")

        ' Closed in Finally, so an empty or malformed file is not left open.
        Try
            Dim cRow() As String
            ' The grid is cleared before the header check, so a file with a bad header also leaves
            ' it empty.
            DataGridView1.Rows.Clear()
            cRow = cParser.ReadFields()
            If cRow(0) <> "StartId" OrElse cRow(1) <> "GoalId" Then
                cParser.Close()
                MessageBox.Show("bad data")
                Exit Sub
            End If
            Do While Not cParser.EndOfData = True
                cRow = cParser.ReadFields()
                ' Each data row's fields fill the new row's cells in order.
                DataGridView1.Rows.Add(cRow)
            Loop
        Finally
            cParser.Close()
        End Try
        ' RowCount counts every row of the grid, including the new-row placeholder when the grid
        ' allows adding rows.
        MessageBox.Show(DataGridView1.RowCount & " lines were loaded")

    End Sub

    ''' <summary>
    ''' Copies the clicked search result into the start or goal fields, or both, depending on which
    ''' boxes are ticked, and makes it the highlighted node. The selected connection is cleared, and
    ''' with neither box ticked no node stays highlighted.
    ''' </summary>
    Private Sub DataGridView2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellClick

        If DataGridView2.CurrentRow Is Nothing Then Exit Sub
        NodeIdSelected = 0
        NodePairIdSelected = 0
        If SelectNodeStart.Checked = True Then
            SR_Node1_idx.Text = DataGridView2.CurrentRow.Cells(4).Value
            SR_Node1_id.Text = DataGridView2.CurrentRow.Cells(3).Value
            SR_Node1_Txt1.Text = DataGridView2.CurrentRow.Cells(0).Value
            NodeIdSelected = CInt(DataGridView2.CurrentRow.Cells(3).Value)
        End If
        If SelectNodeEnd.Checked = True Then
            SR_Node2_idx.Text = DataGridView2.CurrentRow.Cells(4).Value
            SR_Node2_id.Text = DataGridView2.CurrentRow.Cells(3).Value
            SR_Node2_Txt1.Text = DataGridView2.CurrentRow.Cells(0).Value
            NodeIdSelected = CInt(DataGridView2.CurrentRow.Cells(3).Value)
        End If

        DrawAll()

    End Sub

End Class
End Namespace
