Imports System.Threading

<Collection("App")>
Public Class BatchTests
    ''' <summary>
    ''' Six start-goal pairs over the shared five-node network; with a header line they make the CSV
    ''' that the batch tests load.
    ''' </summary>
    Private Const Rows As String = "1,4" & vbCrLf & "4,1" & vbCrLf & "2,3" & vbCrLf & "1,3" & vbCrLf & "3,1" & vbCrLf & "2,4" & vbCrLf

    ''' <summary>
    ''' Selects the batch tab and clicks its load button; the queued answers give the path to the
    ''' file dialog and then OK to the message box, and the message texts come back.
    ''' </summary>
    Private Shared Function LoadCsv(ByVal text As String) As List(Of String)
        Dim f As Form1 = App()
        Dim path As String = TempFile("batch.csv", text)
        Return Run(Sub()
                       f.TabControl1.SelectedTab = f.TabPage3
                       f.Button7.PerformClick()
                   End Sub, path, DialogResult.OK)
    End Function

    ''' <summary>
    ''' Each grid row as its cell values joined by commas; Convert.ToString turns an empty cell into
    ''' an empty string, so a row with no result still keeps all its commas.
    ''' </summary>
    Private Shared Function Grid() As String()
        Return App().DataGridView1.Rows.Cast(Of DataGridViewRow).Select(
            Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))).ToArray()
    End Function

    ''' <summary>Clicks a button that starts worker threads and waits for the label to say they ended.</summary>
    Private Shared Sub RunThreads(ByVal threads As Integer, ByVal cancel As Boolean, ByVal ended As String)
        Dim f As Form1 = App()
        Run(Sub()
                f.ThreadNum.Text = threads
                f.Button13.PerformClick()
                If cancel Then f.Button14.PerformClick()
            End Sub)
        ' The wait runs here, off the UI thread, so the form stays free to take the workers'
        ' updates; each read of the label goes through Invoke, and after 30 seconds the loop gives
        ' up with the expected text as the message.
        Dim until As Date = Now.AddSeconds(30)
        Do Until CStr(f.Invoke(Function() f.LabelProg.Text)) = ended
            If Now > until Then Throw New TimeoutException(ended)
            Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub CsvLoadsRunsAndSaves()
        Dim f As Form1 = App()
        LoadNetwork()
        ' A header of Start,Goal is refused while StartId,GoalId loads.
        Assert.Equal({"bad data"}, LoadCsv("Start,Goal" & vbCrLf & "1,4" & vbCrLf))
        Assert.Equal({"6 lines were loaded"}, LoadCsv("StartId,GoalId" & vbCrLf & Rows))
        Assert.Equal({"finished"}, Run(Sub() f.Button10.PerformClick()))
        Assert.Equal({"1,4,5.001,300,30,Alpha,North,a,Delta,West,d", "4,1,5.001,300,30,Delta,West,d,Alpha,North,a",
                      "2,3,1.667,100,10,Bravo,South,b,Charlie,East,c", "1,3,3.334,200,20,Alpha,North,a,Charlie,East,c",
                      "3,1,3.334,200,20,Charlie,East,c,Alpha,North,a", "2,4,3.334,200,20,Bravo,South,b,Delta,West,d"}, Grid())
        ' The totals are the sums of the six rows: times 5.001+5.001+1.667+3.334+3.334+3.334 =
        ' 21.671, cost1 300+300+100+200+200+200 = 1300, cost2 30+30+10+20+20+20 = 130.
        Assert.Equal({"21.671", "1300", "130", "6/6"}, {f.RsltTimeM.Text, f.RsltDist1M.Text, f.RsltDist2M.Text, f.LabelProg.Text})

        Dim saved As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        Dim said = Run(Sub() f.Button6.PerformClick(), saved, DialogResult.OK)
        Assert.Equal({"Saved(" & saved & ")"}, said)
        Dim lines = File.ReadAllLines(saved)
        ' The saved file quotes every field and starts with a header, so six rows give seven
        ' lines.
        Assert.Equal("""StartId"",""GoalId"",""Time"",""Dist1"",""Dist2"",""StartTxt1"",""StartTxt2"",""StartTxt3"",""GoalTxt1"",""GoalTxt2"",""GoalTxt3""", lines(0))
        Assert.Equal("""1"",""4"",""5.001"",""300"",""30"",""Alpha"",""North"",""a"",""Delta"",""West"",""d""", lines(1))
        Assert.Equal(7, lines.Length)
    End Sub

    <Fact>
    Public Sub ThreadsGiveTheSameGridAsOneRunAndCanBeCanceled()
        Dim f As Form1 = App()
        LoadNetwork()
        LoadCsv("StartId,GoalId" & vbCrLf & Rows)
        Run(Sub() f.Button10.PerformClick())
        Dim oneRun = Grid()
        LoadCsv("StartId,GoalId" & vbCrLf & Rows)
        RunThreads(5, False, "6/6")
        Assert.Equal(oneRun, Grid())
        Assert.Equal({"1300", "130"}, {f.RsltDist1M.Text, f.RsltDist2M.Text})

        ' One thread stops at its first check after the cancel; the rows it did not reach keep no result.
        LoadCsv("StartId,GoalId" & vbCrLf & Rows)
        RunThreads(1, True, "canceled")
        Run(Sub() Assert.True(f.Button13.Enabled AndAlso Not f.Button14.Enabled))
        Assert.Equal("2,4,0,0,0,,,,,,", Grid().Last())
    End Sub
End Class
