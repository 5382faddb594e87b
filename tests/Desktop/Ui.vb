Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the program once, as its exe does (My.MyApplication.Main on an STA thread), and runs
''' test steps on its UI thread, answering the message boxes and file dialogs they open.
''' </summary>
Public Module Ui
    Private main As Form1
    Private program As Thread
    Private ReadOnly Answers As New Queue(Of Object)
    Private ReadOnly Said As New List(Of String)
    Private dialogTicks As Integer
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public Function App() As Form1
        If main Is Nothing Then
            program = New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
            program.SetApartmentState(ApartmentState.STA)
            program.IsBackground = True
            program.Start()
            Dim until As Date = Now.AddSeconds(60)
            Do While Application.OpenForms.Count = 0 OrElse Not Application.OpenForms(0).Visible
                If Now > until Then Throw New TimeoutException("the main window did not open")
                Thread.Sleep(50)
            Loop
            main = DirectCast(Application.OpenForms(0), Form1)
            ' Form1_Load ends by putting PictureBox1 onto the map picture.
            Do Until CBool(main.Invoke(Function() main.PictureBox1.Parent Is main.pictureBoxImage))
                Thread.Sleep(50)
            Loop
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
                ' A file dialog: once it has listed its folder (half a second), the path goes into
                ' its file name box and its Open/Save button is pressed.
                dialogTicks += 1
                If dialogTicks < 10 Then Continue For
                dialogTicks = 0
                Dim dialog As Object = owner.GetValue(box)
                Dim name As Control = DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(dialog), Control)
                name.Text = CStr(Answers.Dequeue())
                Dim open As Button = DirectCast(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(dialog), Button)
                box.BeginInvoke(New Action(AddressOf open.PerformClick))
            Else
                box.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>Calls one of the form's own event handlers or methods.</summary>
    Public Sub Handler(ByVal name As String, ParamArray args() As Object)
        GetType(Form1).GetMethod(name, Hidden).Invoke(App(), args)
    End Sub

    ''' <summary>A click on the map at p (map pixels): the cursor is put there, as the handlers read it.</summary>
    Public Sub ClickMap(ByVal p As Point)
        Dim f As Form1 = App()
        Cursor.Position = f.PictureBox1.PointToScreen(p)
        Handler("PictureBox1_Click", f.PictureBox1, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A small road network at zoom 1: nodes 1-2-3-4 joined by main roads, a direct narrow road
    ''' 1-4 that is dearer by cost1 and cheaper by cost2, and node 5 with no link.
    ''' </summary>
    Public Const Nodes As String = "1,100,100,01 Intersection,Alpha,North,a,1," & vbCrLf &
        "2,200,150,02 Station,Bravo,South,b,1," & vbCrLf & "3,300,150,01 Intersection,Charlie,East,c,1," & vbCrLf &
        "4,400,100,03 Facility,Delta,West,d,1," & vbCrLf & "5,400,300,04 Other,Echo,West,e,1," & vbCrLf
    Public Const Links As String = "1,1,2,01 Main road,100,10," & vbCrLf & "2,2,3,01 Main road,100,10," & vbCrLf &
        "3,3,4,01 Main road,100,10," & vbCrLf & "4,1,4,03 Narrow road,300,5," & vbCrLf

    ''' <summary>Sets the highest zoom level on the map tab, as a user does.</summary>
    Public Sub SetZoomMax(ByVal level As Integer)
        Run(Sub()
                App().TabControl1.SelectedTab = App().TabPage6
                App().SetZoom.Text = level
                App().Button12.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Zoom 1 with the highest level 1, so map pixels are network coordinates; then the network is
    ''' written beside the exe and loaded with the Load button, and the route tab's speeds and
    ''' cost choice are typed in.
    ''' </summary>
    Public Sub LoadNetwork(Optional ByVal nodeText As String = Nodes, Optional ByVal linkText As String = Links)
        SetZoomMax(1)
        Dim sjis = System.Text.Encoding.GetEncoding("shift_jis")
        File.WriteAllText("NodeData.txt", nodeText, sjis)
        File.WriteAllText("ConnectData.txt", linkText, sjis)
        Run(Sub()
                Dim f As Form1 = App()
                f.Speed01.Text = "60" : f.Speed02.Text = "40" : f.Speed03.Text = "20"
                f.UseCost1.Checked = True
                f.TabControl1.SelectedTab = f.TabPage1
                f.Button3.PerformClick()
            End Sub)
    End Sub

    ''' <summary>The links as "id:n1-n2:type:cost1:cost2" strings.</summary>
    Public Function LinkList() As String()
        Return App().NodeConnectList.Select(Function(l) l.id & ":" & l.n1 & "-" & l.n2 & ":" & l.type & ":" & l.cost1 & ":" & l.cost2).ToArray()
    End Function

    Public Function Pixel(ByVal box As PictureBox, ByVal x As Integer, ByVal y As Integer) As Color
        Return DirectCast(box.Image, Bitmap).GetPixel(x, y)
    End Function

    Public Function IsRed(ByVal c As Color) As Boolean
        Return c.R = 255 AndAlso c.G = 0 AndAlso c.B = 0
    End Function

    ''' <summary>Writes a file in the temp folder and returns its path.</summary>
    Public Function TempFile(ByVal name As String, ByVal text As String) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        File.WriteAllText(path, text)
        Return path
    End Function

    ''' <summary>Closes the main window, which ends the program as a user would.</summary>
    Public Sub Quit()
        If main Is Nothing Then Return
        main.Invoke(Sub() main.Close())
        program.Join(10000)
    End Sub
End Module

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppQuit)
End Class

Public Class AppQuit
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Quit()
    End Sub
End Class
