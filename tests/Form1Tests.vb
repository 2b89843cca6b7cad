' Drives Form1 as the program starts it: in the sample install in stubs/game, shown so that
' Form1_Load reads config.ini.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' A new form for each test, because xUnit builds a new instance of this class for every Fact,
    ''' so no selection carries over between tests.
    ''' </summary>
    Private ReadOnly form As Form1

    Public Sub New()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dir, "stubs", "game"))
            ' TrimEnd drops a trailing separator so that GetDirectoryName climbs one folder
            ' instead of only removing the slash.
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' Set before New and Show, because Show raises Load, which reads config.ini from the
        ' sample install.
        Environment.CurrentDirectory = Path.Combine(dir, "stubs", "game")
        form = New Form1()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Sub DoubleClick(item As ListViewItem)
        form.TabControl1.SelectedTab = form.tpManual
        item.Selected = True
        ' Calls the protected Control.OnDoubleClick by reflection on the item's ListView, so the
        ' form's DoubleClick handlers run on the selected item as they would for a user.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item.ListView, {EventArgs.Empty})
    End Sub

    Private Shared Function Find(lv As ListView, text As String) As ListViewItem
        ' Item texts are trimmed before matching, and First throws if no item matches, which fails
        ' the test.
        Return lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text.Trim = text)
    End Function

    Private Shared Function Texts(lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text.Trim).ToArray
    End Function

    Private Shared Function Tree(tv As TreeView) As String
        ' Renders two levels as "Parent[child,child]" joined by spaces, for example
        ' "Paint[Plain]"; deeper nodes are not shown.
        Return String.Join(" ", tv.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "[" & String.Join(",", n.Nodes.Cast(Of TreeNode).Select(Function(m) m.Text)) & "]"))
    End Function

    Private Shared Function Reds(tv As TreeView) As String
        ' Only child nodes are checked, and red texts are joined in tree order.
        Return String.Join(",", tv.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Where(Function(m) m.ForeColor = Drawing.Color.Red).Select(Function(m) m.Text))
    End Function

    Private Sub OpenCar(modName As String, car As String)
        DoubleClick(Find(form.lvMods, modName))
        DoubleClick(Find(form.lvCars, car))
    End Sub

    Private Sub OpenResults(file As String)
        ' Puts the path into the form's private ofd field and calls readFile directly, so no
        ' dialog opens.
        CType(GetType(Form1).GetField("ofd", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), OpenFileDialog).FileName = Path.Combine(Environment.CurrentDirectory, file)
        form.readFile()
    End Sub

    <Fact>
    Public Sub Job1_StartOpensWindowWithTwoTabs()
        Assert.Equal(GetType(Form1), GetType(Form1).Assembly.EntryPoint.DeclaringType)
        Assert.Equal("Upgrade Checker", form.Text)
        Assert.Equal({"XML Input", "Manual"}, form.TabControl1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
        Assert.NotNull(form.Icon)
    End Sub

    <Fact>
    Public Sub Job2_ModListFromConfigWithCommentsCut()
        ' Sorted here because only the set of names is checked, not the list order.
        Assert.Equal({"Classic Cup", "Sample League"}, Texts(form.lvMods).OrderBy(Function(t) t).ToArray)
    End Sub

    <Fact>
    Public Sub Job3_CarListSortedByDescription()
        DoubleClick(Find(form.lvMods, "Sample League"))
        Assert.Equal({"Alpha R", "Zeta GT"}, Texts(form.lvCars))
    End Sub

    ' The tree merges the repeated Tyres type, skips its repeated Soft level and the commented
    ' out Slick level. A car with no Upgrades line shows an empty tree.
    <Fact>
    Public Sub Job4_CarUpgradesTreeWithPickedLevelsRed()
        ' The code is typed before the car is opened, so opening must apply a code that is already
        ' present.
        form.tbUpgradeCode.Text = "09000000 00000000"
        OpenCar("Sample League", "Zeta GT")
        Assert.Equal("Engine[Stock,Stage 1,Stage 2] Tyres[Soft,Hard,Wet] Paint[Plain]", Tree(form.tvUpgrades))
        Assert.Equal("Stage 1,Wet,Plain", Reds(form.tvUpgrades))
        OpenCar("Classic Cup", "Roadster")
        Assert.Empty(form.tvUpgrades.Nodes)
    End Sub

    ' Engine takes bits 0-1, the merged three-level Tyres bits 2-3, one-level Paint bit 4. A
    ' code that is not hex marks nothing.
    <Fact>
    Public Sub Job5_CodeEntryRemarksLevels()
        OpenCar("Sample League", "Zeta GT")
        ' 0x09 is 01001 in binary: bits 0-1 = 1 gives Stage 1, bits 2-3 = 2 gives Wet, and bit 4 =
        ' 0 gives Plain.
        form.tbUpgradeCode.Text = "09"
        Assert.Equal("Stage 1,Wet,Plain", Reds(form.tvUpgrades))
        ' 0x06 is 00110 in binary: bits 0-1 = 2 gives Stage 2, bits 2-3 = 1 gives Hard, and bit 4
        ' = 0 gives Plain.
        form.tbUpgradeCode.Text = "06"
        Assert.Equal("Stage 2,Hard,Plain", Reds(form.tvUpgrades))
        form.tbUpgradeCode.Text = "G6"
        Assert.Equal("", Reds(form.tvUpgrades))
        ' Reopening the car while the box still holds "G6" also marks nothing.
        OpenCar("Sample League", "Zeta GT")
        Assert.Equal("", Reds(form.tvUpgrades))
    End Sub

    <Fact>
    Public Sub Job6_ResultsFileListsSortedDriversAndShowsFirst()
        OpenResults("results.xml")
        ' Drivers are listed sorted, and the first one is selected without user action.
        Assert.Equal({"Al Brook", "Mia Stone"}, form.cbDrivers.Items.Cast(Of String).ToArray)
        Assert.Equal("Al Brook", form.cbDrivers.SelectedItem)
        Assert.Equal("Alpha R", form.tbDebug.Text)
        Assert.Equal("Stage 1,Soft,Plain,Wet", Reds(form.tvXMLUpgrades))
    End Sub

    ' Every UpgradeType line is its own node here: Engine 2 bits, Tyres, Paint and Tyres 1 bit
    ' each.
    <Fact>
    Public Sub Job7_DriverUpgradesFromResults()
        OpenResults("results.xml")
        form.cbDrivers.SelectedIndex = 1
        ' Unlike the manual tree, repeated Tyres lines stay separate here, and the repeated Soft
        ' level is kept.
        Assert.Equal("Engine[Stock,Stage 1,Stage 2] Tyres[Soft,Hard] Paint[Plain] Tyres[Wet,Soft]", Tree(form.tvXMLUpgrades))
        Assert.Equal("Stage 2,Hard,Plain,Soft", Reds(form.tvXMLUpgrades))
        Assert.Equal("Zeta GT", form.tbDebug.Text)
    End Sub

    <Fact>
    Public Sub CodeReadsBytesInReverseOrderAndIgnoresSpaces()
        OpenCar("Sample League", "Zeta GT")
        ' The space is dropped, so this reads as "09".
        form.tbUpgradeCode.Text = "0 9"
        Assert.Equal("Stage 1,Wet,Plain", Reds(form.tvUpgrades))
        ' Bytes are read last first, so 09 falls in a high byte and the low bits are zero, which
        ' picks the first level of every type.
        form.tbUpgradeCode.Text = "0000000000000009"
        Assert.Equal("Stock,Soft,Plain", Reds(form.tvUpgrades))
    End Sub

    <Fact>
    Public Sub ModWithoutVehiclesDirUsesFolderNamedAfterIt()
        DoubleClick(Find(form.lvMods, "Classic Cup"))
        Assert.Equal({"Coupe", "Roadster"}, Texts(form.lvCars))
        OpenResults("classic_results.xml")
        Assert.Equal("Coupe", form.tbDebug.Text)
        ' A result whose mod has no Vehicles directory still resolves the car through a folder
        ' named after the mod.
        Assert.Equal("Sequential", Reds(form.tvXMLUpgrades))
        form.cbDrivers.SelectedIndex = 1
        Assert.Equal("Roadster", form.tbDebug.Text)
        Assert.Empty(form.tvXMLUpgrades.Nodes)
    End Sub

    <Fact>
    Public Sub ReadFileWithNoFileChosenChangesNothing()
        ' With no file chosen, readFile leaves the driver list and the upgrade tree empty.
        form.readFile()
        Assert.Empty(form.cbDrivers.Items)
        Assert.Empty(form.tvXMLUpgrades.Nodes)
    End Sub

End Class
