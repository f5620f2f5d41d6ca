Option Compare Text

Partial Class ManageStringsPrompt
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Private WithEvents Label1 As System.Windows.Forms.Label
	Private WithEvents ManageStrings As System.Windows.Forms.RadioButton
	Private WithEvents DesignForm As System.Windows.Forms.RadioButton
	Private WithEvents OKButton As System.Windows.Forms.Button
	Friend WithEvents DontShowThisAnymore As System.Windows.Forms.CheckBox
	Private WithEvents HR As System.Windows.Forms.Label
	Private WithEvents InfoLabel As System.Windows.Forms.RichTextBox
	Private WithEvents NoteLabel As System.Windows.Forms.RichTextBox

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.ManageStrings = New System.Windows.Forms.RadioButton
		Me.DesignForm = New System.Windows.Forms.RadioButton
		Me.OKButton = New System.Windows.Forms.Button
		Me.DontShowThisAnymore = New System.Windows.Forms.CheckBox
		Me.HR = New System.Windows.Forms.Label
		Me.InfoLabel = New System.Windows.Forms.RichTextBox
		Me.NoteLabel = New System.Windows.Forms.RichTextBox
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 64)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(264, 23)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "What would you like to do now?"
		'
		'ManageStrings
		'
		Me.ManageStrings.Checked = True
		Me.ManageStrings.Location = New System.Drawing.Point(16, 96)
		Me.ManageStrings.Name = "ManageStrings"
		Me.ManageStrings.Size = New System.Drawing.Size(416, 40)
		Me.ManageStrings.TabIndex = 0
		Me.ManageStrings.TabStop = True
		Me.ManageStrings.Text = "&Display a dialog for adding AutoComplete strings for the individual controls on " & _
			"[0] (recommended)."
		'
		'DesignForm
		'
		Me.DesignForm.Location = New System.Drawing.Point(16, 136)
		Me.DesignForm.Name = "DesignForm"
		Me.DesignForm.Size = New System.Drawing.Size(416, 40)
		Me.DesignForm.TabIndex = 1
		Me.DesignForm.Text = "&Continue to design [0] as usual."
		'
		'OKButton
		'
		Me.OKButton.Location = New System.Drawing.Point(360, 184)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.Size = New System.Drawing.Size(72, 23)
		Me.OKButton.TabIndex = 2
		Me.OKButton.Text = "OK"
		'
		'DontShowThisAnymore
		'
		Me.DontShowThisAnymore.Location = New System.Drawing.Point(16, 248)
		Me.DontShowThisAnymore.Name = "DontShowThisAnymore"
		Me.DontShowThisAnymore.Size = New System.Drawing.Size(416, 24)
		Me.DontShowThisAnymore.TabIndex = 4
		Me.DontShowThisAnymore.Text = "Don't &show this dialog in the future."
		'
		'HR
		'
		Me.HR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.HR.Location = New System.Drawing.Point(16, 224)
		Me.HR.Name = "HR"
		Me.HR.Size = New System.Drawing.Size(416, 3)
		Me.HR.TabIndex = 3
		'
		'InfoLabel
		'
		Me.InfoLabel.BackColor = System.Drawing.SystemColors.Control
		Me.InfoLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.InfoLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.InfoLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.InfoLabel.Location = New System.Drawing.Point(16, 16)
		Me.InfoLabel.Name = "InfoLabel"
		Me.InfoLabel.ReadOnly = True
		Me.InfoLabel.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
		Me.InfoLabel.Size = New System.Drawing.Size(416, 40)
		Me.InfoLabel.TabIndex = 6
		Me.InfoLabel.TabStop = False
		Me.InfoLabel.Text = ""
		'
		'NoteLabel
		'
		Me.NoteLabel.BackColor = System.Drawing.SystemColors.Control
		Me.NoteLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.NoteLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.NoteLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.NoteLabel.Location = New System.Drawing.Point(32, 272)
		Me.NoteLabel.Name = "NoteLabel"
		Me.NoteLabel.ReadOnly = True
		Me.NoteLabel.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
		Me.NoteLabel.Size = New System.Drawing.Size(400, 64)
		Me.NoteLabel.TabIndex = 5
		Me.NoteLabel.TabStop = False
		Me.NoteLabel.Text = ""
		'
		'ManageStringsPrompt
		'
		Me.AcceptButton = Me.OKButton
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.ClientSize = New System.Drawing.Size(450, 351)
		Me.Controls.Add(Me.NoteLabel)
		Me.Controls.Add(Me.InfoLabel)
		Me.Controls.Add(Me.HR)
		Me.Controls.Add(Me.DontShowThisAnymore)
		Me.Controls.Add(Me.OKButton)
		Me.Controls.Add(Me.DesignForm)
		Me.Controls.Add(Me.ManageStrings)
		Me.Controls.Add(Me.Label1)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "ManageStringsPrompt"
		Me.Text = "Dynamic AutoComplete Tool Inquiry"
		Me.ResumeLayout(False)

	End Sub

End Class
