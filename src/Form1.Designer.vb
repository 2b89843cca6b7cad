<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lvMods = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvCars = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tvUpgrades = New System.Windows.Forms.TreeView()
        Me.tbUpgradeCode = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpXML = New System.Windows.Forms.TabPage()
        Me.tpManual = New System.Windows.Forms.TabPage()
        Me.tbDebug = New System.Windows.Forms.TextBox()
        Me.cbDrivers = New System.Windows.Forms.ComboBox()
        Me.bOpen = New System.Windows.Forms.Button()
        Me.tvXMLUpgrades = New System.Windows.Forms.TreeView()
        Me.TabControl1.SuspendLayout()
        Me.tpXML.SuspendLayout()
        Me.tpManual.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvMods
        '
        Me.lvMods.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvMods.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvMods.FullRowSelect = True
        Me.lvMods.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvMods.Location = New System.Drawing.Point(6, 6)
        Me.lvMods.Name = "lvMods"
        Me.lvMods.Size = New System.Drawing.Size(211, 611)
        Me.lvMods.TabIndex = 1
        Me.lvMods.UseCompatibleStateImageBehavior = False
        Me.lvMods.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 186
        '
        'lvCars
        '
        Me.lvCars.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvCars.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvCars.FullRowSelect = True
        Me.lvCars.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvCars.Location = New System.Drawing.Point(223, 6)
        Me.lvCars.Name = "lvCars"
        Me.lvCars.Size = New System.Drawing.Size(258, 611)
        Me.lvCars.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvCars.TabIndex = 2
        Me.lvCars.UseCompatibleStateImageBehavior = False
        Me.lvCars.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 210
        '
        'tvUpgrades
        '
        Me.tvUpgrades.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvUpgrades.Location = New System.Drawing.Point(487, 6)
        Me.tvUpgrades.Name = "tvUpgrades"
        Me.tvUpgrades.Size = New System.Drawing.Size(414, 585)
        Me.tvUpgrades.TabIndex = 3
        '
        'tbUpgradeCode
        '
        Me.tbUpgradeCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbUpgradeCode.Location = New System.Drawing.Point(487, 597)
        Me.tbUpgradeCode.Name = "tbUpgradeCode"
        Me.tbUpgradeCode.Size = New System.Drawing.Size(414, 20)
        Me.tbUpgradeCode.TabIndex = 4
        Me.tbUpgradeCode.Text = "00000000 00000000"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tpXML)
        Me.TabControl1.Controls.Add(Me.tpManual)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(915, 649)
        Me.TabControl1.TabIndex = 5
        '
        'tpXML
        '
        Me.tpXML.Controls.Add(Me.tbDebug)
        Me.tpXML.Controls.Add(Me.cbDrivers)
        Me.tpXML.Controls.Add(Me.bOpen)
        Me.tpXML.Controls.Add(Me.tvXMLUpgrades)
        Me.tpXML.Location = New System.Drawing.Point(4, 22)
        Me.tpXML.Name = "tpXML"
        Me.tpXML.Padding = New System.Windows.Forms.Padding(3)
        Me.tpXML.Size = New System.Drawing.Size(907, 623)
        Me.tpXML.TabIndex = 0
        Me.tpXML.Text = "XML Input"
        Me.tpXML.UseVisualStyleBackColor = True
        '
        'tpManual
        '
        Me.tpManual.Controls.Add(Me.lvMods)
        Me.tpManual.Controls.Add(Me.tbUpgradeCode)
        Me.tpManual.Controls.Add(Me.lvCars)
        Me.tpManual.Controls.Add(Me.tvUpgrades)
        Me.tpManual.Location = New System.Drawing.Point(4, 22)
        Me.tpManual.Name = "tpManual"
        Me.tpManual.Padding = New System.Windows.Forms.Padding(3)
        Me.tpManual.Size = New System.Drawing.Size(907, 623)
        Me.tpManual.TabIndex = 1
        Me.tpManual.Text = "Manual"
        Me.tpManual.UseVisualStyleBackColor = True
        '
        'tbDebug
        '
        Me.tbDebug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDebug.Location = New System.Drawing.Point(87, 596)
        Me.tbDebug.Name = "tbDebug"
        Me.tbDebug.Size = New System.Drawing.Size(814, 20)
        Me.tbDebug.TabIndex = 7
        '
        'cbDrivers
        '
        Me.cbDrivers.FormattingEnabled = True
        Me.cbDrivers.Location = New System.Drawing.Point(6, 9)
        Me.cbDrivers.Name = "cbDrivers"
        Me.cbDrivers.Size = New System.Drawing.Size(344, 21)
        Me.cbDrivers.TabIndex = 6
        '
        'bOpen
        '
        Me.bOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bOpen.Location = New System.Drawing.Point(6, 594)
        Me.bOpen.Name = "bOpen"
        Me.bOpen.Size = New System.Drawing.Size(75, 23)
        Me.bOpen.TabIndex = 5
        Me.bOpen.Text = "Open"
        Me.bOpen.UseVisualStyleBackColor = True
        '
        'tvXMLUpgrades
        '
        Me.tvXMLUpgrades.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvXMLUpgrades.Location = New System.Drawing.Point(6, 36)
        Me.tvXMLUpgrades.Name = "tvXMLUpgrades"
        Me.tvXMLUpgrades.Size = New System.Drawing.Size(895, 554)
        Me.tvXMLUpgrades.TabIndex = 4
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(939, 673)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Upgrade Checker"
        Me.TabControl1.ResumeLayout(False)
        Me.tpXML.ResumeLayout(False)
        Me.tpXML.PerformLayout()
        Me.tpManual.ResumeLayout(False)
        Me.tpManual.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvMods As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvCars As System.Windows.Forms.ListView
    Friend WithEvents tvUpgrades As System.Windows.Forms.TreeView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbUpgradeCode As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpXML As System.Windows.Forms.TabPage
    Friend WithEvents tpManual As System.Windows.Forms.TabPage
    Friend WithEvents tbDebug As System.Windows.Forms.TextBox
    Friend WithEvents cbDrivers As System.Windows.Forms.ComboBox
    Friend WithEvents bOpen As System.Windows.Forms.Button
    Friend WithEvents tvXMLUpgrades As System.Windows.Forms.TreeView

End Class
