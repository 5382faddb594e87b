''' <summary>
''' Edits the settings text on its tab, saves it through the Overwrite prompt and checks that the
''' boxes are reloaded from it; the second test recomputes each link's cost1 from the distance
''' between its nodes.
''' </summary>
<Collection("App")>
Public Class SettingsTests
    <Fact>
    Public Sub SettingsAreEditedSavedAndReloaded()
        Dim f As Form1 = App()
        ' The file is read as Shift_JIS, the same encoding that LoadNetwork writes with.
        Dim original As String = File.ReadAllText("Setting.txt", System.Text.Encoding.GetEncoding("shift_jis"))
        Run(Sub()
                f.TabControl1.SelectedTab = f.TabPage5
                Assert.Equal(original, f.SettingText.Text)
                f.SettingText.Text = original.Replace("speed01=60", "speed01=75") & "nodetype04=""Park""" & vbCrLf
            End Sub)
        ' Cancel keeps the file; OK writes it and reloads the boxes.
        Run(Sub() f.Button8.PerformClick(), DialogResult.Cancel)
        Assert.Equal(original, File.ReadAllText("Setting.txt", System.Text.Encoding.GetEncoding("shift_jis")))
        Try
            Assert.Equal({"Overwrite?", "Reloaded"}, Run(Sub() f.Button8.PerformClick(), DialogResult.OK, DialogResult.OK))
            Run(Sub()
                    Assert.Equal("75", f.Speed01.Text)
                    ' A second nodetype04 line adds a fifth item instead of replacing 04 Other.
                    Assert.Equal("04 Park", f.Node1_type.Items(4))
                    Assert.Equal(5, f.Node1_type.Items.Count)
                End Sub)
        Finally
            ' With no answers queued the prompt gets OK, so the original text is written back even
            ' when an assert above fails.
            Run(Sub()
                    f.SettingText.Text = original
                    f.Button8.PerformClick()
                End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub LinkLengthsAreRecomputedFromNodePositions()
        Dim f As Form1 = App()
        LoadNetwork(Nodes & "6,400,300,04 Other,Golf,West,g,1," & vbCrLf, Links & "5,5,6,02 Local road,9,9," & vbCrLf)
        Assert.Equal({"done"}, Run(Sub()
                                       f.TabControl1.SelectedTab = f.TabPage6
                                       f.Button15.PerformClick()
                                   End Sub))
        ' 1-2 is slanted (112), 2-3 horizontal (100), 1-4 horizontal (300), 5-6 a single point (0).
        Assert.Equal({112, 100, 112, 300, 0}, App().NodeConnectList.Select(Function(l) l.cost1).ToArray())
    End Sub
End Class
