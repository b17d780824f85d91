' Lets the user edit four Double values: the caller sets LM, TM, RM and BM, shows the form, and
' reads them back after OK.
Option Strict Off
Option Explicit On

Friend Class FrameForm
	Inherits System.Windows.Forms.Form
	Public LM As Double
	Public TM As Double
	Public RM As Double
	Public BM As Double
	Private Sub FrameForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LeftText.Text = LM
		TopText.Text = TM
		RightText.Text = RM
		BottomText.Text = BM
	End Sub
	Private Sub OKBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKBtn.Click
		' With Option Strict Off, each box's text is converted to Double implicitly.
		LM = LeftText.Text
		TM = TopText.Text
		RM = RightText.Text
		BM = BottomText.Text
		' Under Mono only a DialogResult gives the disabled main window back its input.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Hide()
	End Sub
End Class
