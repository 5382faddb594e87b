Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the program once, as its exe does (My.MyApplication.Main on an STA thread), and runs
''' test steps on its UI thread, answering the message boxes and file dialogs they open.
''' </summary>
Public Module Ui
    Private main As Form1
    Private ReadOnly Answers As New Queue(Of Object)
    Private ReadOnly Said As New List(Of String)
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Function App() As Form1
        If main Is Nothing Then
            Dim t As New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            Dim until As Date = Now.AddSeconds(60)
            Do While Application.OpenForms.Count = 0 OrElse Not Application.OpenForms(0).Visible
                If Now > until Then Throw New TimeoutException("the main window did not open")
                Thread.Sleep(50)
            Loop
            main = DirectCast(Application.OpenForms(0), Form1)
        End If
        Return main
    End Function

    ''' <summary>
    ''' Runs a step on the UI thread. Each box or dialog it opens takes the next answer: a
    ''' DialogResult for a message box (OK when none is left), a path for a file dialog (Cancel
    ''' when none is left). Returns the texts of the message boxes in the order they came.
    ''' </summary>
    Public Function Run(ByVal stepToRun As Action, ParamArray answerList() As Object) As List(Of String)
        App().Invoke(Sub()
                         Said.Clear()
                         Answers.Clear()
                         For Each a In answerList
                             Answers.Enqueue(a)
                         Next
                         Dim tm As New System.Windows.Forms.Timer With {.Interval = 50}
                         AddHandler tm.Tick, AddressOf Answer
                         tm.Start()
                         Try
                             stepToRun()
                         Finally
                             tm.Dispose()
                         End Try
                     End Sub)
        Return New List(Of String)(Said)
    End Function

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If box Is main OrElse Not box.Visible Then Continue For
            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", Hidden)
            Dim owner As FieldInfo = box.GetType().GetField("owner", Hidden)
            If text IsNot Nothing Then
                Said.Add(CStr(text.GetValue(box)))
                box.DialogResult = If(Answers.Count > 0, DirectCast(Answers.Dequeue(), DialogResult), DialogResult.OK)
            ElseIf owner IsNot Nothing AndAlso Answers.Count > 0 Then
                ' A file dialog: the path goes into its file name box and its Open/Save button is pressed.
                Dim dialog As Object = owner.GetValue(box)
                Dim name As Control = DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(dialog), Control)
                name.Text = CStr(Answers.Dequeue())
                DirectCast(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(dialog), Button).PerformClick()
            Else
                box.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>Calls one of the form's own event handlers or methods.</summary>
    Public Function Handler(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(Form1).GetMethod(name, Hidden).Invoke(App(), args)
    End Function

    ''' <summary>A click on the map at p (map pixels): the cursor is put there, as the handlers read it.</summary>
    Public Sub ClickMap(ByVal p As Point)
        Dim f As Form1 = App()
        Cursor.Position = f.PictureBox1.PointToScreen(p)
        Handler("PictureBox1_Click", f.PictureBox1, EventArgs.Empty)
    End Sub

    ''' <summary>Writes NodeData.txt and ConnectData.txt beside the exe and loads them with the Load button.</summary>
    Public Sub LoadNetwork(ByVal nodes As String, ByVal links As String)
        Dim sjis = System.Text.Encoding.GetEncoding("shift_jis")
        File.WriteAllText("NodeData.txt", nodes, sjis)
        File.WriteAllText("ConnectData.txt", links, sjis)
        Run(Sub()
                App().TabControl1.SelectedTab = App().TabPage1
                App().Button3.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' A small road network at zoom 1: nodes 1-2-3-4 in a row joined by cheap links, and a
    ''' direct but dearer link 1-4, so the shortest route by cost is not the one with fewest links.
    ''' </summary>
    Public Const Nodes As String = "1,100,100,01 Intersection,Alpha,North,a,1," & vbCrLf &
        "2,200,100,02 Station,Bravo,South,b,1," & vbCrLf & "3,300,100,01 Intersection,Charlie,East,c,1," & vbCrLf &
        "4,400,100,03 Facility,Delta,West,d,1," & vbCrLf & "5,400,300,04 Other,Echo,West,e,1," & vbCrLf
    Public Const Links As String = "1,1,2,01 Main road,100,10," & vbCrLf & "2,2,3,01 Main road,100,10," & vbCrLf &
        "3,3,4,01 Main road,100,10," & vbCrLf & "4,1,4,03 Narrow road,300,50," & vbCrLf
End Module
