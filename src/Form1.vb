' Browses the vehicle upgrade definitions of installed mods and shows which upgrade level each
' upgrade type selects in a 64-bit upgrade code. The first path starts at load: config.ini in the
' working directory gives the mod and vehicle folders. The mods list then leads to a mod's .veh
' files, and a car's upgrades .ini fills a tree that the hex code typed into tbUpgradeCode
' colours. The second path opens an XML results file, lists its drivers, finds the mod's vehicle
' folder and decodes each driver's recorded code against that driver's car. Shared fields carry
' paths and file text between these handlers, so each step needs the one before it to have run.
Imports System.IO

Public Class Form1
    Private ofd As New OpenFileDialog
    ''' <summary>
    ''' Set from the last &lt;Mod&gt; element of the results file; readFile and readRfm both build
    ''' paths from it.
    ''' </summary>
    Private rfm$ = "" ' rfm used in race
    ''' <summary>
    ''' Whole text of the opened results file, kept so cbDrivers_SelectedIndexChanged can rescan it
    ''' for each selected driver.
    ''' </summary>
    Private xmlResults As String = ""
    Private rfmFile As String = ""
    ''' <summary>
    ''' Vehicle folder of the results file's mod, set by readRfm and searched for .veh and upgrade
    ''' .ini files when a driver is chosen.
    ''' </summary>
    Private vehBase As String = ""
    Private rfmPath As String = ""
    ''' <summary>
    ''' Folder holding config.ini; every other path is built under it. It stays empty unless
    ''' config.ini is found at load.
    ''' </summary>
    Private rfPath As String = ""
    ''' <summary>
    ''' Vehicles folder from config.ini, used as the parent for mods without their own VehiclesDir
    ''' and searched for a car's upgrades .ini.
    ''' </summary>
    Private vehPath As String = ""
    Private fileOutput As String = ""

    Private lvwColumnSorter As ListViewColumnSorter

    Public Sub New()

        InitializeComponent()

        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        lvwColumnSorter = New ListViewColumnSorter()
        Me.lvCars.ListViewItemSorter = lvwColumnSorter
    End Sub

    ''' <summary>
    ''' Rebuilds the mods list. GamesDir and VehiclesDir come from config.ini, lowercased and joined
    ''' to rfPath. Each .rfm under the games folder becomes one item whose text is its mod name and
    ''' whose Tag is the folder later searched for .veh files.
    ''' </summary>
    Public Sub read()
        Dim vehiclesDirFound As Boolean

        Dim lvi As ListViewItem

        lvMods.Items.Clear()

        Dim config As String = My.Computer.FileSystem.ReadAllText(rfPath & "\config.ini")
        For Each line As String In config.Split(vbCr)
            If line.ToLower.Contains("gamesdir") Then
                rfmPath = rfPath & "\" & line.ToLower.Replace("gamesdir=", "").Trim
            End If

            If line.ToLower.Contains("vehiclesdir") Then
                vehPath = rfPath & "\" & line.ToLower.Replace("vehiclesdir=", "").Trim
            End If
        Next


        For Each rfmF As String In Directory.GetFiles(rfmPath, "*.rfm", SearchOption.AllDirectories)
            vehiclesDirFound = False
            lvi = New ListViewItem

            Dim rFModFile As String = My.Computer.FileSystem.ReadAllText(rfmF)

            For Each ln As String In rFModFile.Split(vbCr)
                If ln.ToLower.Contains("mod name") Then
                    ' Takes the value after '=' and cuts off any '//' or ';' comment, e.g. 'Mod
                    ' Name = Foo // x' gives 'Foo ' (the space before the comment stays).
                    lvi.Text = ln.Split("=")(1).Trim.Replace("//", ";").Split(";")(0)
                End If

                If ln.ToLower.Contains("vehiclesdir") Then
                    vehiclesDirFound = True
                    ' A mod's own VehiclesDir is combined with rfPath; if several lines match, the
                    ' last one wins.
                    lvi.Tag = Path.Combine(rfPath, ln.Split("=")(1).Trim.Replace("//", ";").Split(";")(0))
                End If

            Next

            If Not vehiclesDirFound Then
                ' Fallback is a folder named after the .rfm file, lowercased, under the global
                ' vehicles folder, e.g. Foo.rfm gives vehPath\foo.
                lvi.Tag = Path.Combine(vehPath, (My.Computer.FileSystem.GetFileInfo(rfmF).Name.ToLower.Replace(".rfm", "")))
            End If
            lvMods.Items.Add(lvi)
        Next

    End Sub

    ''' <summary>
    ''' Sorts cars by their first column. Mods load only when config.ini sits in the working
    ''' directory; otherwise both lists stay empty.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '
        ' Specify the column to be sorted
        '
        Me.lvwColumnSorter.SortColumn = 0

        If My.Computer.FileSystem.FileExists(Environment.CurrentDirectory & "\config.ini") Then
            rfPath = Environment.CurrentDirectory
            read()
        End If


    End Sub

    ''' <summary>
    ''' Lists every .veh file below the selected mod's Tag folder, named by its Description value
    ''' with quotes removed. Tag keeps the file path for lvCars_DoubleClick. SelectedItems(0) is
    ''' read, so a mod must be selected.
    ''' </summary>
    Private Sub lvMods_DoubleClick(sender As Object, e As EventArgs) Handles lvMods.DoubleClick
        Dim name As String = ""
        Dim category As String = ""
        Dim lvi As ListViewItem

        lvCars.Items.Clear()

        For Each filename As String In Directory.GetFiles(CType(lvMods.SelectedItems(0).Tag, String), "*.veh", SearchOption.AllDirectories)
            name = ""
            category = ""

            For Each line As String In My.Computer.FileSystem.ReadAllText(filename).Split(vbCr)
                If line.ToLower.Contains("description") Then
                    name = line.Split("=")(1).Trim.Replace("//", ";").Split(";")(0).Replace("""", "")
                End If
                If line.ToLower.Contains("category") Then
                    category = line.Split("=")(1).Trim.Replace("//", ";").Split(";")(0)
                End If
            Next

            lvi = New ListViewItem(name)
            lvi.Tag = filename

            lvCars.Items.Add(lvi)
        Next


        lvCars.Sort()
    End Sub

    ''' <summary>
    ''' Builds the upgrade tree for the selected car and marks the levels chosen by tbUpgradeCode.
    ''' The car's Upgrades= value, up to its first dot, plus .ini is searched for under vehPath.
    ''' Without that line the tree stays empty.
    ''' </summary>
    Private Sub lvCars_DoubleClick(sender As Object, e As EventArgs) Handles lvCars.DoubleClick


        Dim sect As Integer
        Dim typeIndex As Integer
        Dim levelIndex As Integer

        Dim fileUpgradeSection As String = ""

        tbUpgradeCode.Focus()

        ' Get the ini file we need

        For Each line As String In My.Computer.FileSystem.ReadAllText(CType(lvCars.SelectedItems(0).Tag, String)).Split(vbCr)
            If line.ToLower.Contains("upgrades=") Then
                ' Only the first file found is used; if several Upgrades= lines exist, the last
                ' one wins.
                fileUpgradeSection = Directory.GetFiles(vehPath, line.Replace("Upgrades=", "").Replace("upgrades=", "").Replace("UPGRADES=", "").Trim.Split(".")(0) & ".ini", SearchOption.AllDirectories)(0)
            End If

        Next


        ' Fill in treeview
        tvUpgrades.Nodes.Clear()
        If fileUpgradeSection = "" Then Exit Sub
        sect = 0

        Dim upgradesIni As String = My.Computer.FileSystem.ReadAllText(fileUpgradeSection)
        For Each line As String In upgradesIni.Split(vbCr)
            Dim typeFound As Boolean = False
            Dim levelFound As Boolean = False
            ' Commented-out lines are skipped, so disabled types and levels stay out of the tree.
            If line.Trim.StartsWith("//") Then Continue For
            ' A repeated type reuses its existing node, so sect always points at the type that the
            ' following level lines belong to.
            If line.ToLower.Contains("upgradetype=") Then
                For typeIndex = 0 To tvUpgrades.Nodes.Count - 1
                    If tvUpgrades.Nodes(typeIndex).Text = line.Replace("UpgradeType=", "").Replace("upgradetype=", "").Replace("UPGRADETYPE=", "").Replace("""", "").Trim Then
                        sect = typeIndex
                        typeFound = True
                        Exit For
                    End If
                Next
                If Not typeFound Then
                    tvUpgrades.Nodes.Add(line.Replace("UpgradeType=", "").Replace("upgradetype=", "").Replace("UPGRADETYPE=", "").Replace("""", "").Trim)
                    sect = tvUpgrades.Nodes.Count - 1
                End If
            End If
            If line.ToLower.Contains("upgradelevel=") Then
                For levelIndex = 0 To tvUpgrades.Nodes(sect).Nodes.Count - 1
                    If tvUpgrades.Nodes(sect).Nodes(levelIndex).Text = line.Replace("UpgradeLevel=", "").Replace("UPGRADELEVEL=", "").Replace("""", "").Replace("upgradelevel=", "").Trim Then
                        levelFound = True
                        Exit For
                    End If
                Next
                ' A level name is added once per type, which keeps each node's index equal to the
                ' value stored for it in the code.
                If Not levelFound Then
                    tvUpgrades.Nodes(sect).Nodes.Add(line.Replace("UpgradeLevel=", "").Replace("UPGRADELEVEL=", "").Replace("""", "").Replace("upgradelevel=", "").Trim)
                End If
            End If
        Next

        ' Get and Convert Upgrades Array
        Dim hexCode As String = tbUpgradeCode.Text.Replace(" ", "").Trim
        ' Short input is filled with zeros to 16 hex digits (8 bytes). Longer input is not cut,
        ' but only its first 16 digits are read below.
        hexCode = hexCode.PadRight(16, "0")
        Dim tempCode As String = ""
        ' Reverses the byte order by taking pairs from offset 14 down to 0. For example,
        ' '0100000000000000' becomes '0000000000000001', so the code is read as a little-endian
        ' 64-bit value.
        For b = 14 To 0 Step -2
            tempCode += hexCode.Substring(b, 2)
        Next

        ' Bad hex or a field pointing past the last level throws here; the tree then keeps
        ' whatever was marked before the failure.
        Try
            ' Binary text of the value is left-padded to 64 characters, so bit 0 is the last
            ' character. A value with the top bit set is negative and already yields 64 digits.
            Dim upgradeCodes As String = Convert.ToString(Convert.ToInt64(tempCode, 16), 2)
            If upgradeCodes.Length < 64 Then upgradeCodes = New String("0", 64 - upgradeCodes.Length) & upgradeCodes

            Dim i As Integer = 64
            ' Scan Upgrades
            For Each n As TreeNode In tvUpgrades.Nodes
                ' Each type uses as many bits as the binary length of its highest level index,
                ' taken from the low end upward in tree order. For example, 4 levels need 2 bits
                ' ('11'), so the first such type reads characters 62-63, and bits 01 select level
                ' 1. A type with one level still uses one bit.
                i -= Convert.ToString(n.Nodes.Count - 1, 2).Length
                n.Nodes(Convert.ToInt32(upgradeCodes.Substring(i, Convert.ToString(n.Nodes.Count - 1, 2).Length), 2)).ForeColor = Drawing.Color.Red
            Next
        Catch ex As Exception

        End Try

        tvUpgrades.ExpandAll()


    End Sub

    ''' <summary>
    ''' Marks the chosen levels in tvUpgrades without clearing earlier red marks and without
    ''' catching errors, so an invalid code raises to the caller.
    ''' </summary>
    Public Sub updateUpgrades()
        Dim hexCode As String = tbUpgradeCode.Text.Replace(" ", "").Trim
        hexCode = hexCode.PadRight(16, "0")
        Dim tempCode As String = ""
        For b = 14 To 0 Step -2
            tempCode += hexCode.Substring(b, 2)
        Next

        Dim upgradeCodes As String = Convert.ToString(Convert.ToInt64(tempCode, 16), 2)
        If upgradeCodes.Length < 64 Then upgradeCodes = New String("0", 64 - upgradeCodes.Length) & upgradeCodes

        Dim i As Integer = 64
        ' Scan Upgrades
        For Each n As TreeNode In tvUpgrades.Nodes
            i -= Convert.ToString(n.Nodes.Count - 1, 2).Length
            n.Nodes(Convert.ToInt32(upgradeCodes.Substring(i, Convert.ToString(n.Nodes.Count - 1, 2).Length), 2)).ForeColor = Drawing.Color.Red
        Next

        tvUpgrades.ExpandAll()

    End Sub

    ''' <summary>
    ''' Recolours the tree on every edit. All levels go back to black first, so only the levels
    ''' selected by the current text end up red.
    ''' </summary>
    Private Sub tbUpgradeCode_TextChanged(sender As Object, e As EventArgs) Handles tbUpgradeCode.TextChanged
        ' Get and Convert Upgrades Array

        Dim hexCode As String = tbUpgradeCode.Text.Replace(" ", "").Trim
        hexCode = hexCode.PadRight(16, "0")
        Dim tempCode As String = ""
        For b = 14 To 0 Step -2
            tempCode += hexCode.Substring(b, 2)
        Next

        Dim i As Integer = 64
        For Each n As TreeNode In tvUpgrades.Nodes
            For Each m As TreeNode In n.Nodes
                m.ForeColor = Drawing.Color.Black
            Next
        Next

        ' Scan Upgrades
        Try
            Dim upgradeCodes As String = Convert.ToString(Convert.ToInt64(tempCode, 16), 2)
            If upgradeCodes.Length < 64 Then upgradeCodes = New String("0", 64 - upgradeCodes.Length) & upgradeCodes

            For Each n As TreeNode In tvUpgrades.Nodes
                i -= Convert.ToString(n.Nodes.Count - 1, 2).Length
                n.Nodes(Convert.ToInt32(upgradeCodes.Substring(i, Convert.ToString(n.Nodes.Count - 1, 2).Length), 2)).ForeColor = Drawing.Color.Red
            Next
        Catch ex As Exception

        End Try

        tvUpgrades.ExpandAll()
    End Sub

    Private Sub bOpen_Click(sender As Object, e As EventArgs) Handles bOpen.Click
        ofd.Multiselect = False
        ofd.Filter = "XML Results (*.xml)|*.xml"

        ofd.FileName = ""
        ofd.ShowDialog()

        ' FileName stays empty when the dialog is cancelled.
        If ofd.FileName = "" Then Exit Sub

        readFile()
    End Sub

    ''' <summary>
    ''' Reads the results file line by line, split on LF. Each &lt;Name&gt; line becomes a driver
    ''' entry, and the last &lt;Mod&gt; line names the .rfm file, which must exist in rfPath\rFm.
    ''' Selecting index 0 at the end fires cbDrivers_SelectedIndexChanged for the first driver in
    ''' sorted order.
    ''' </summary>
    Public Sub readFile()
        Dim line As String

        If ofd.FileName.Length = 0 Then Exit Sub

        cbDrivers.Items.Clear()

        xmlResults = My.Computer.FileSystem.ReadAllText(ofd.FileName)

        For Each line In xmlResults.Split(vbLf)
            If line.Contains("<Mod>") Then
                rfm = line.Replace("<Mod>", "").Replace("</Mod>", "").Trim
            End If

            If line.Contains("<Name>") Then
                cbDrivers.Items.Add(line.Replace("<Name>", "").Replace("</Name>", "").Trim)
            End If
        Next

        If My.Computer.FileSystem.FileExists(rfPath & "\rFm\" & rfm) Then
            readRfm(rfPath & "\rFm\" & rfm)
        Else
            MsgBox("Unable to locate mod (" & rfm.Replace(".rfm", "") & ") for this results file. Select another results file.")
            ' Leaves before any driver is selected, so the listed names stay but no car is shown.
            Exit Sub
        End If

        cbDrivers.Sorted = True
        cbDrivers.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets vehBase from the given .rfm's VehiclesDir joined to rfPath, with the last match
    ''' winning. Otherwise it uses GameData\Vehicles\&lt;mod name lowercased&gt;. The parameter
    ''' hides the rfmPath field, which is left unchanged.
    ''' </summary>
    Public Sub readRfm(ByVal rfmPath As String)
        rfmFile = My.Computer.FileSystem.ReadAllText(rfmPath)
        Dim success = False
        ' Find vehicle base directory for mod

        For Each l As String In rfmFile.Split(vbCr)
            If l.ToLower.Contains("vehiclesdir") Then
                vehBase = rfPath & "\" & l.Replace("VehiclesDir=", "").Replace("vehiclesdir=", "").Replace("VEHICLESDIR=", "").Trim
                success = True
            End If
        Next

        If Not success Then
            vehBase = rfPath & "\GameData\Vehicles\" & rfm.ToLower.Replace(".rfm", "")
        End If

    End Sub

    ''' <summary>
    ''' Shows the selected driver's car description and upgrades. VehFile and UpgradeCode are read
    ''' only from lines after the driver's own &lt;Name&gt; line, and the scan stops at the first
    ''' UpgradeCode.
    ''' </summary>
    Private Sub cbDrivers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDrivers.SelectedIndexChanged
        Dim driverFound As Boolean = False
        Dim line As String, line2 As String
        Dim vehFile As String = ""
        Dim vehFilePath As String = ""
        Dim upgradeCode As String = ""
        Dim upgradeSection As String = ""
        Dim tempCode As String
        Dim upgradeCodes As String
        Dim desc$ = ""

        For Each line In xmlResults.Split(vbLf)
            If driverFound Then
                If line.Contains("VehFile") Then
                    vehFile = line.Replace("<VehFile>", "").Replace("</VehFile>", "").Trim
                    ' The .veh file is found by name anywhere under vehBase; the first match is
                    ' used.
                    vehFilePath = Directory.GetFiles(vehBase, vehFile, SearchOption.AllDirectories)(0)
                End If
                If line.Contains("<UpgradeCode>") Then
                    upgradeCode = line.Replace("<UpgradeCode>", "").Replace("</UpgradeCode>", "").Trim
                    Exit For
                End If
            End If
            If line.Contains("<Name>" & cbDrivers.SelectedItem & "</Name>") Then
                driverFound = True
            End If
        Next

        ' Find car's upgrade file
        upgradeSection = ""
        For Each line2 In My.Computer.FileSystem.ReadAllText(vehFilePath).Split(vbCr)
            If line2.ToLower.Contains("upgrades=") Then
                upgradeSection = Directory.GetFiles(vehBase, line2.Replace("upgrades=", "").Replace("Upgrades=", "").Trim.Split(".")(0) & ".ini", SearchOption.AllDirectories)(0)
            End If
            If line2.ToLower.Contains("description=") Then
                desc = line2.Trim.Replace("""", "").Replace("Description=", "").Replace("description=", "").Replace("DESCRIPTION=", "")
                ' Stops once a description is seen after the upgrades file is known; a description
                ' before Upgrades= does not end the scan.
                If upgradeSection <> "" Then Exit For
            End If
        Next

        ' Fill in treeview
        tvXMLUpgrades.Nodes.Clear()
        tbDebug.Text = desc
        If upgradeSection = "" Then Exit Sub

        Dim upgradesIni As String = My.Computer.FileSystem.ReadAllText(upgradeSection)
        For Each line3 As String In upgradesIni.Split(vbCr)
            If line3.Trim.StartsWith("//") Then Continue For
            ' Unlike lvCars_DoubleClick, repeated types are not merged: each UpgradeType line adds
            ' a node, and levels attach to the last one added.
            If line3.ToLower.Contains("upgradetype=") Then
                tvXMLUpgrades.Nodes.Add(line3.Replace("UpgradeType=", "").Replace("upgradetype=", "").Replace("UPGRADETYPE=", "").Replace("""", "").Trim)
            End If
            If line3.ToLower.Contains("upgradelevel=") Then
                tvXMLUpgrades.Nodes(tvXMLUpgrades.Nodes.Count - 1).Nodes.Add(line3.Replace("UpgradeLevel=", "").Replace("upgradelevel=", "").Replace("UPGRADELEVEL=", "").Replace("""", "").Trim)
            End If
        Next

        ' Convert Upgrades Array
        tempCode = ""
        For b = 14 To 0 Step -2
            ' The code is not padded here, so it needs at least 16 hex digits once spaces are
            ' removed. The same byte reversal and bit layout as the other handlers then apply.
            tempCode += upgradeCode.Replace(" ", "").Substring(b, 2)
        Next

        upgradeCodes = Convert.ToString(Convert.ToInt64(tempCode, 16), 2)
        If upgradeCodes.Length < 64 Then upgradeCodes = New String("0", 64 - upgradeCodes.Length) & upgradeCodes

        Dim i As Integer = 64
        ' Scan Upgrades
        For Each n As TreeNode In tvXMLUpgrades.Nodes
            i -= Convert.ToString(n.Nodes.Count - 1, 2).Length
            n.Nodes(Convert.ToInt32(upgradeCodes.Substring(i, Convert.ToString(n.Nodes.Count - 1, 2).Length), 2)).ForeColor = Drawing.Color.Red
        Next

        tvXMLUpgrades.ExpandAll()
    End Sub

End Class
