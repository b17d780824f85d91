<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ConfigButtonDlg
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
	Public WithEvents Prompt As System.Windows.Forms.Label
	Public WithEvents FnList As System.Windows.Forms.ListBox
	Public WithEvents OKButton As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Prompt = New System.Windows.Forms.Label()
        Me.FnList = New System.Windows.Forms.ListBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ConfigButtonDlg
        '
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Configure Scanner Button"
        Me.ClientSize = New System.Drawing.Size(452, 187)
        Me.Location = New System.Drawing.Point(230, 313)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "ConfigButtonDlg"
        '
        'Prompt
        '
        Me.Prompt.Size = New System.Drawing.Size(312, 20)
        Me.Prompt.Location = New System.Drawing.Point(10, 10)
        Me.Prompt.Text = "Function of the scanner button that started this program:"
        Me.Prompt.Name = "Prompt"
        '
        'FnList
        '
        Me.FnList.Size = New System.Drawing.Size(312, 147)
        Me.FnList.Location = New System.Drawing.Point(10, 30)
        Me.FnList.TabIndex = 1
        Me.FnList.BackColor = System.Drawing.SystemColors.Window
        Me.FnList.IntegralHeight = True
        Me.FnList.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.FnList.Items.AddRange(New Object() {"Scan", "Copy", "Fax", "E-mail"})
        Me.FnList.Name = "FnList"
        '
        'OKButton
        '
        Me.OKButton.Text = "OK"
        Me.OKButton.Size = New System.Drawing.Size(102, 32)
        Me.OKButton.Location = New System.Drawing.Point(340, 30)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Name = "OKButton"
        Me.Controls.Add(Prompt)
        Me.Controls.Add(FnList)
        Me.Controls.Add(OKButton)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
