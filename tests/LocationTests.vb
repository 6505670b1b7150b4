Imports System.Reflection

Public Class LocationTests

    ''' <summary>
    ''' Reads the INI as text, for checks of single entries whose place in the file doesn't matter.
    ''' </summary>
    Private Shared Function Ini() As String
        Return File.ReadAllText(Path.Combine(AppPath, "Default.INI"))
    End Function

    Private Shared Sub AssertFoldersExist(ByVal location As String)
        For Each folder As String In {"SetupFiles", "ReportFiles", "ExcelFiles"}
            Assert.True(Directory.Exists(Path.Combine(AppPath, "Data", location, folder)), location & "/" & folder)
        Next
    End Sub

    ''' <summary>
    ''' Types a name into the location box and presses Enter.
    ''' </summary>
    Private Shared Sub EnterLocation(ByVal main As Global.ControlGuard.Main, ByVal name As String)
        main.ComboBox1.Text = name
        ' OnKeyDown is protected, so it is called through reflection; it raises the box's KeyDown
        ' event just as a pressed Enter key would.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(main.ComboBox1, {New KeyEventArgs(Keys.Enter)})
    End Sub

    <Fact>
    Public Sub FirstStartMakesTheDefaultLocationAndASecondStartFindsIt()
        NewAppFolder()
        ' The first start finds no INI and makes the Default location; the second reads that INI
        ' back, and the unchanged file shows it adds no second entry.
        For start As Integer = 1 To 2
            Run(Sub()
                    Dim main = StartMain()
                    Assert.Equal({"Default"}, main.ComboBox1.Items.Cast(Of String)())
                    Assert.Equal("Default", main.ComboBox1.Text)
                End Sub)
            ' Curr names the current location, and LocN the Nth one in the list.
            Assert.Equal("[Locations]|Curr=Default|Loc1=Default", Join(File.ReadAllLines(IniPath), "|"))
            AssertFoldersExist("Default")
        Next
    End Sub

    <Fact>
    Public Sub ChosenLocationIsCurrentAfterRestart()
        NewAppFolder()
        Run(Sub()
                Dim main = StartMain()
                EnterLocation(main, "Plant B")
                Assert.Equal({"Default", "Plant B"}, main.ComboBox1.Items.Cast(Of String)())
                Assert.Equal("Plant B", LocationName)
                AssertFoldersExist("Plant B")
            End Sub)
        Assert.Contains("Loc2=Plant B", Ini())
        Run(Sub()
                Dim main = StartMain()
                Assert.Equal("Plant B", main.ComboBox1.Text)
                ' Picking by index makes Default current at once, and SetupFilePath follows it to
                ' that location's folder.
                main.ComboBox1.SelectedIndex = 0
                Assert.Equal("Default", LocationName)
                Assert.EndsWith("\Data\Default\SetupFiles\", SetupFilePath)
            End Sub)
        ' A third start opens on Default, so the choice made by index was saved as Curr too.
        Run(Sub() Assert.Equal("Default", StartMain().ComboBox1.Text))
    End Sub

    <Fact>
    Public Sub LocationListRules()
        NewAppFolder()
        ' A gap in the numbering ends the list; the next name fills the gap, so the names after it
        ' show again.
        File.WriteAllLines(IniPath, {"[Locations]", "Curr=North", "Loc1=North", "Loc3=South"})
        Run(Sub()
                Dim main = StartMain()
                Assert.Equal({"North"}, main.ComboBox1.Items.Cast(Of String)())
                ' With Loc2 missing, reading stops after Loc1, so South is not listed and 2 is the
                ' next free slot.
                Assert.Equal(2, NextLocation)

                ' An empty name and a name already listed add nothing.
                EnterLocation(main, "   ")
                EnterLocation(main, "North")
                Assert.Equal(1, main.ComboBox1.Items.Count)

                EnterLocation(main, "East")
                ' East is stored as Loc2, which closes the gap, so South at Loc3 is read again and
                ' the next free slot becomes 4.
                Assert.Equal({"North", "East", "South"}, main.ComboBox1.Items.Cast(Of String)())
                Assert.Equal(4, NextLocation)

                ' While the list is being filled, a change of selection is not a choice.
                LoadingSkipUpdates = True
                main.ComboBox1.SelectedIndex = 0
                LoadingSkipUpdates = False
                ' North at index 0 was selected, yet East stays current.
                Assert.Equal("East", LocationName)
            End Sub)
        Assert.Contains("Loc2=East", Ini())
        Assert.Contains("Curr=East", Ini())
    End Sub

End Class
