<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrameForm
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
	Public WithEvents OKBtn As System.Windows.Forms.Button
	Public WithEvents BottomText As System.Windows.Forms.TextBox
	Public WithEvents RightText As System.Windows.Forms.TextBox
	Public WithEvents TopText As System.Windows.Forms.TextBox
	Public WithEvents LeftText As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrameForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.BottomText = New System.Windows.Forms.TextBox()
        Me.RightText = New System.Windows.Forms.TextBox()
        Me.TopText = New System.Windows.Forms.TextBox()
        Me.LeftText = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'OKBtn
        '
        Me.OKBtn.BackColor = System.Drawing.SystemColors.Control
        Me.OKBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKBtn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKBtn.Location = New System.Drawing.Point(50, 140)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKBtn.Size = New System.Drawing.Size(81, 31)
        Me.OKBtn.TabIndex = 8
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = False
        '
        'BottomText
        '
        Me.BottomText.AcceptsReturn = True
        Me.BottomText.BackColor = System.Drawing.SystemColors.Window
        Me.BottomText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.BottomText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BottomText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BottomText.Location = New System.Drawing.Point(60, 100)
        Me.BottomText.MaxLength = 0
        Me.BottomText.Name = "BottomText"
        Me.BottomText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BottomText.Size = New System.Drawing.Size(61, 24)
        Me.BottomText.TabIndex = 7
        '
        'RightText
        '
        Me.RightText.AcceptsReturn = True
        Me.RightText.BackColor = System.Drawing.SystemColors.Window
        Me.RightText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.RightText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RightText.Location = New System.Drawing.Point(60, 70)
        Me.RightText.MaxLength = 0
        Me.RightText.Name = "RightText"
        Me.RightText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RightText.Size = New System.Drawing.Size(61, 24)
        Me.RightText.TabIndex = 6
        '
        'TopText
        '
        Me.TopText.AcceptsReturn = True
        Me.TopText.BackColor = System.Drawing.SystemColors.Window
        Me.TopText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TopText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TopText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TopText.Location = New System.Drawing.Point(60, 40)
        Me.TopText.MaxLength = 0
        Me.TopText.Name = "TopText"
        Me.TopText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TopText.Size = New System.Drawing.Size(61, 24)
        Me.TopText.TabIndex = 5
        '
        'LeftText
        '
        Me.LeftText.AcceptsReturn = True
        Me.LeftText.BackColor = System.Drawing.SystemColors.Window
        Me.LeftText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LeftText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeftText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LeftText.Location = New System.Drawing.Point(60, 10)
        Me.LeftText.MaxLength = 0
        Me.LeftText.Name = "LeftText"
        Me.LeftText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LeftText.Size = New System.Drawing.Size(61, 24)
        Me.LeftText.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(51, 21)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Bottom:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(41, 21)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Right:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(41, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Top:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(41, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Left:"
        '
        'FrameForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(181, 181)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.BottomText)
        Me.Controls.Add(Me.RightText)
        Me.Controls.Add(Me.TopText)
        Me.Controls.Add(Me.LeftText)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 28)
        Me.Name = "FrameForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Set Margins"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
