<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TwainTest
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TwainTest))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.TwainMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcquireMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetRotation = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BW = New System.Windows.Forms.ToolStripMenuItem()
        Me.Grayscale = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResolutionMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.PhysicalSizeMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.IsScannerReadyMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.IsADFReadyMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CanADFDetectPaperMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.IsDuplexSupportedMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableDuplexMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.STIMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.STIRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.STIUnregister = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.Interval = New System.Windows.Forms.TextBox()
        Me.MarathonModeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MarathonMode = New System.Windows.Forms.CheckBox()
        Me.HoldScan = New System.Windows.Forms.CheckBox()
        Me.AccuPageBtn = New System.Windows.Forms.CheckBox()
        Me.SCLPref = New System.Windows.Forms.CheckBox()
        Me.List = New System.Windows.Forms.ListBox()
        Me.StatusBar = New AxComctlLib.AxStatusBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Twain = New AxTWAININTERFACELib.AxTWAINInterface()
        Me.IsADFLoadedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1.SuspendLayout()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Twain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TwainMenu, Me.InfoMenu, Me.STIMenu})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(472, 24)
        Me.MainMenu1.TabIndex = 9
        '
        'TwainMenu
        '
        Me.TwainMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AcquireMenu, Me.StopScan, Me.SetImage, Me.SetFrame, Me.SetRotation, Me.Sep1, Me.BW, Me.Grayscale, Me.ColorMenu, Me.Sep2, Me.ResolutionMenu})
        Me.TwainMenu.Name = "TwainMenu"
        Me.TwainMenu.Size = New System.Drawing.Size(49, 20)
        Me.TwainMenu.Text = "&Twain"
        '
        'AcquireMenu
        '
        Me.AcquireMenu.Name = "AcquireMenu"
        Me.AcquireMenu.Size = New System.Drawing.Size(159, 22)
        Me.AcquireMenu.Text = "&Acquire"
        '
        'StopScan
        '
        Me.StopScan.Name = "StopScan"
        Me.StopScan.Size = New System.Drawing.Size(159, 22)
        Me.StopScan.Text = "&Stop Scan"
        '
        'SetImage
        '
        Me.SetImage.Name = "SetImage"
        Me.SetImage.Size = New System.Drawing.Size(159, 22)
        Me.SetImage.Text = "Set Image..."
        '
        'SetFrame
        '
        Me.SetFrame.Name = "SetFrame"
        Me.SetFrame.Size = New System.Drawing.Size(159, 22)
        Me.SetFrame.Text = "Set &Margins..."
        '
        'SetRotation
        '
        Me.SetRotation.Name = "SetRotation"
        Me.SetRotation.Size = New System.Drawing.Size(159, 22)
        Me.SetRotation.Text = "Set &Rotation..."
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(156, 6)
        '
        'BW
        '
        Me.BW.Checked = True
        Me.BW.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BW.Name = "BW"
        Me.BW.Size = New System.Drawing.Size(159, 22)
        Me.BW.Text = "&Black and White"
        '
        'Grayscale
        '
        Me.Grayscale.Name = "Grayscale"
        Me.Grayscale.Size = New System.Drawing.Size(159, 22)
        Me.Grayscale.Text = "&Grayscale"
        '
        'ColorMenu
        '
        Me.ColorMenu.Name = "ColorMenu"
        Me.ColorMenu.Size = New System.Drawing.Size(159, 22)
        Me.ColorMenu.Text = "&Color"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(156, 6)
        '
        'ResolutionMenu
        '
        Me.ResolutionMenu.Name = "ResolutionMenu"
        Me.ResolutionMenu.Size = New System.Drawing.Size(159, 22)
        Me.ResolutionMenu.Text = "Resolution..."
        '
        'InfoMenu
        '
        Me.InfoMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PhysicalSizeMenu, Me.IsScannerReadyMenu, Me.IsADFReadyMenu, Me.CanADFDetectPaperMenu, Me.IsADFLoadedToolStripMenuItem, Me.IsDuplexSupportedMenu, Me.EnableDuplexMenu})
        Me.InfoMenu.Name = "InfoMenu"
        Me.InfoMenu.Size = New System.Drawing.Size(40, 20)
        Me.InfoMenu.Text = "&Info"
        '
        'PhysicalSizeMenu
        '
        Me.PhysicalSizeMenu.Name = "PhysicalSizeMenu"
        Me.PhysicalSizeMenu.Size = New System.Drawing.Size(195, 22)
        Me.PhysicalSizeMenu.Text = "&Physical Size"
        '
        'IsScannerReadyMenu
        '
        Me.IsScannerReadyMenu.Name = "IsScannerReadyMenu"
        Me.IsScannerReadyMenu.Size = New System.Drawing.Size(195, 22)
        Me.IsScannerReadyMenu.Text = "Is &Scanner Ready?"
        '
        'IsADFReadyMenu
        '
        Me.IsADFReadyMenu.Name = "IsADFReadyMenu"
        Me.IsADFReadyMenu.Size = New System.Drawing.Size(195, 22)
        Me.IsADFReadyMenu.Text = "Is &ADF Ready?"
        '
        'CanADFDetectPaperMenu
        '
        Me.CanADFDetectPaperMenu.Name = "CanADFDetectPaperMenu"
        Me.CanADFDetectPaperMenu.Size = New System.Drawing.Size(195, 22)
        Me.CanADFDetectPaperMenu.Text = "&Can ADF Detect Paper?"
        '
        'IsDuplexSupportedMenu
        '
        Me.IsDuplexSupportedMenu.Name = "IsDuplexSupportedMenu"
        Me.IsDuplexSupportedMenu.Size = New System.Drawing.Size(195, 22)
        Me.IsDuplexSupportedMenu.Text = "Is &Duplex Supported?"
        '
        'EnableDuplexMenu
        '
        Me.EnableDuplexMenu.Name = "EnableDuplexMenu"
        Me.EnableDuplexMenu.Size = New System.Drawing.Size(195, 22)
        Me.EnableDuplexMenu.Text = "&Enable Duplex"
        '
        'STIMenu
        '
        Me.STIMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.STIRegister, Me.STIUnregister})
        Me.STIMenu.Name = "STIMenu"
        Me.STIMenu.Size = New System.Drawing.Size(34, 20)
        Me.STIMenu.Text = "&STI"
        '
        'STIRegister
        '
        Me.STIRegister.Name = "STIRegister"
        Me.STIRegister.Size = New System.Drawing.Size(128, 22)
        Me.STIRegister.Text = "&Register"
        '
        'STIUnregister
        '
        Me.STIUnregister.Name = "STIUnregister"
        Me.STIUnregister.Size = New System.Drawing.Size(128, 22)
        Me.STIUnregister.Text = "&Unregister"
        '
        'OpenDlgOpen
        '
        Me.OpenDlgOpen.DefaultExt = "exe"
        Me.OpenDlgOpen.Filter = "Executable Files|*.exe"
        '
        'Interval
        '
        Me.Interval.AcceptsReturn = True
        Me.Interval.BackColor = System.Drawing.SystemColors.Window
        Me.Interval.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Interval.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Interval.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Interval.Location = New System.Drawing.Point(380, 160)
        Me.Interval.MaxLength = 0
        Me.Interval.Name = "Interval"
        Me.Interval.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Interval.Size = New System.Drawing.Size(52, 20)
        Me.Interval.TabIndex = 7
        Me.Interval.Text = "3000"
        '
        'MarathonModeTimer
        '
        '
        'MarathonMode
        '
        Me.MarathonMode.BackColor = System.Drawing.SystemColors.Control
        Me.MarathonMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.MarathonMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarathonMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MarathonMode.Location = New System.Drawing.Point(280, 150)
        Me.MarathonMode.Name = "MarathonMode"
        Me.MarathonMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MarathonMode.Size = New System.Drawing.Size(92, 42)
        Me.MarathonMode.TabIndex = 5
        Me.MarathonMode.Text = "&Repeat Scanning:"
        Me.MarathonMode.UseVisualStyleBackColor = False
        '
        'HoldScan
        '
        Me.HoldScan.BackColor = System.Drawing.SystemColors.Control
        Me.HoldScan.Cursor = System.Windows.Forms.Cursors.Default
        Me.HoldScan.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoldScan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HoldScan.Location = New System.Drawing.Point(280, 110)
        Me.HoldScan.Name = "HoldScan"
        Me.HoldScan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HoldScan.Size = New System.Drawing.Size(92, 32)
        Me.HoldScan.TabIndex = 4
        Me.HoldScan.Text = "&Hold Scanner"
        Me.HoldScan.UseVisualStyleBackColor = False
        '
        'AccuPageBtn
        '
        Me.AccuPageBtn.BackColor = System.Drawing.SystemColors.Control
        Me.AccuPageBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.AccuPageBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccuPageBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AccuPageBtn.Location = New System.Drawing.Point(280, 80)
        Me.AccuPageBtn.Name = "AccuPageBtn"
        Me.AccuPageBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AccuPageBtn.Size = New System.Drawing.Size(91, 21)
        Me.AccuPageBtn.TabIndex = 3
        Me.AccuPageBtn.Text = "&AccuPage"
        Me.AccuPageBtn.UseVisualStyleBackColor = False
        '
        'SCLPref
        '
        Me.SCLPref.BackColor = System.Drawing.SystemColors.Control
        Me.SCLPref.Cursor = System.Windows.Forms.Cursors.Default
        Me.SCLPref.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SCLPref.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SCLPref.Location = New System.Drawing.Point(280, 40)
        Me.SCLPref.Name = "SCLPref"
        Me.SCLPref.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SCLPref.Size = New System.Drawing.Size(81, 31)
        Me.SCLPref.TabIndex = 2
        Me.SCLPref.Text = "&SCL Preferred"
        Me.SCLPref.UseVisualStyleBackColor = False
        '
        'List
        '
        Me.List.BackColor = System.Drawing.SystemColors.Window
        Me.List.Cursor = System.Windows.Forms.Cursors.Default
        Me.List.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List.ForeColor = System.Drawing.SystemColors.WindowText
        Me.List.ItemHeight = 14
        Me.List.Location = New System.Drawing.Point(0, 30)
        Me.List.Name = "List"
        Me.List.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List.Size = New System.Drawing.Size(272, 186)
        Me.List.TabIndex = 1
        '
        'StatusBar
        '
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar.Location = New System.Drawing.Point(0, 221)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.OcxState = CType(resources.GetObject("StatusBar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StatusBar.Size = New System.Drawing.Size(472, 22)
        Me.StatusBar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(440, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(22, 22)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "ms"
        '
        'Twain
        '
        Me.Twain.Enabled = True
        Me.Twain.Location = New System.Drawing.Point(380, 30)
        Me.Twain.Name = "Twain"
        Me.Twain.OcxState = CType(resources.GetObject("Twain.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Twain.Size = New System.Drawing.Size(33, 33)
        Me.Twain.TabIndex = 8
        '
        'IsADFLoadedToolStripMenuItem
        '
        Me.IsADFLoadedToolStripMenuItem.Name = "IsADFLoadedToolStripMenuItem"
        Me.IsADFLoadedToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.IsADFLoadedToolStripMenuItem.Text = "Is ADF Loaded?"
        '
        'TwainTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(472, 243)
        Me.Controls.Add(Me.Interval)
        Me.Controls.Add(Me.MarathonMode)
        Me.Controls.Add(Me.HoldScan)
        Me.Controls.Add(Me.AccuPageBtn)
        Me.Controls.Add(Me.SCLPref)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Twain)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(94, 149)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TwainTest"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Scan Test"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.StatusBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Twain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents AcquireMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents StopScan As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SetImage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SetFrame As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SetRotation As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents BW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Grayscale As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ColorMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ResolutionMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TwainMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents PhysicalSizeMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IsScannerReadyMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IsADFReadyMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CanADFDetectPaperMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents IsDuplexSupportedMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents EnableDuplexMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents InfoMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents STIRegister As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents STIUnregister As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents STIMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public OpenDlgOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents Interval As System.Windows.Forms.TextBox
    Public WithEvents MarathonModeTimer As System.Windows.Forms.Timer
    Public WithEvents MarathonMode As System.Windows.Forms.CheckBox
    Public WithEvents HoldScan As System.Windows.Forms.CheckBox
    Public WithEvents AccuPageBtn As System.Windows.Forms.CheckBox
    Public WithEvents SCLPref As System.Windows.Forms.CheckBox
    Public WithEvents List As System.Windows.Forms.ListBox
    Public WithEvents StatusBar As AxComctlLib.AxStatusBar
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Twain As AxTWAININTERFACELib.AxTWAINInterface
    Friend WithEvents IsADFLoadedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region
End Class
