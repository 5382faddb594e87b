''' <summary>
''' Checks the main window right after start: it is visible, the node types, road types and speeds
''' are loaded from the settings, and the status text and map picture are in place; a second class
''' checks the about tab.
''' </summary>
<Collection("App")>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithSettingsLoaded()
        Dim f As Form1 = App()
        Run(Sub()
                Assert.True(f.Visible)
                Assert.Equal({"01 Intersection", "02 Station", "03 Facility", "04 Other"}, f.Node1_type.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
                Assert.Equal({"01 Main road", "02 Local road", "03 Narrow road"}, f.Nc_type.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
                ' These loaded speeds are the same ones that LoadNetwork types in.
                Assert.Equal({"60", "40", "20"}, {f.Speed01.Text, f.Speed02.Text, f.Speed03.Text})
                Assert.Contains("CenterPosXY", f.Jyokyo.Text)
                Assert.NotNull(f.pictureBoxImage.Image)
            End Sub)
    End Sub
End Class

<Collection("App")>
Public Class AboutTests
    <Fact>
    Public Sub AboutTabShowsNameAndVersion()
        Dim f As Form1 = App()
        Run(Sub()
                f.TabControl1.SelectedTab = f.TabPage4
                Assert.True(f.LabelAbout.Visible)
                Assert.Contains("MyRouting", f.LabelAbout.Text)
                Assert.Contains("version:0.11", f.LabelAbout.Text)
            End Sub)
    End Sub
End Class
