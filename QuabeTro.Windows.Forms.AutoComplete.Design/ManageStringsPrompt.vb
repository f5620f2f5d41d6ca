' Shows a prompt whose resource-loaded RTF labels and top-level control texts have the "[0]"
' marker replaced by the form name given to the constructor. It reports the user's choice through
' DialogResult. Clicking OK returns OK only while ManageStrings is checked, and Escape returns
' Cancel.
Option Compare Text

Friend Class ManageStringsPrompt

	Public Sub New(ByVal formName As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		If formName Is Nothing Then
			' A null name still produces readable text, because OnLoad inserts this value as-is.
			formName = "(unknown form name)"
		End If
		_FormName = formName
	End Sub

	Private _FormName As String
	Private Const FormNameReplacementString As String = "[0]"

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)

		InfoLabel.Rtf = Replace(Res.GetString("ManageStringsPrompt.Info"), FormNameReplacementString, _FormName)
		NoteLabel.Rtf = Replace(Res.GetString("ManageStringsPrompt.Note"), FormNameReplacementString, _FormName)

		' Only direct children of the form are scanned, so a marker inside a nested container
		' stays unreplaced.
		For Each ctrl As System.Windows.Forms.Control In Me.Controls
			If ctrl.Text.IndexOf(FormNameReplacementString) >= 0 Then
				ctrl.Text = Replace(ctrl.Text, FormNameReplacementString, _FormName)
			End If
		Next ctrl
	End Sub

	Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
		MyBase.OnKeyDown(e)

		If e.KeyData = System.Windows.Forms.Keys.Escape Then
			Me.DialogResult = DialogResult.Cancel
			Me.Close()
		End If
	End Sub

	Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
		Try
			' Cancel is set first, so an unchecked box closes with Cancel.
			Me.DialogResult = DialogResult.Cancel

			If Me.ManageStrings.Checked Then
				Me.DialogResult = DialogResult.OK
			End If

			Me.Close()
		Catch ex As Exception
			If Common.Switch.TraceError Then
				System.Diagnostics.Trace.WriteLine(ex.ToString, "AutoComplete")
			End If
			MsgBox(ex.Message, MsgBoxStyle.Exclamation)
		End Try
	End Sub

End Class
