Imports System.Windows.Forms

Partial Class OptionsEditorControl

	Inherits UserControl

#Region " Private Members "

	' Boîte de sélection à cocher.
	Private WithEvents lstOptions As MyCheckedListBox

	' Bouton OK.
	Private WithEvents cmdOK As System.Windows.Forms.Button

	' Bouton Cancel
	Private WithEvents cmdCancel As System.Windows.Forms.Button

#End Region

#Region " Designer Members "

	Private components As System.ComponentModel.IContainer

#End Region

#Region " Dispose Methods "

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

#End Region

#Region " Designer Methods "

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.lstOptions = New MyCheckedListBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lstOptions
		'
		Me.lstOptions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lstOptions.CheckOnClick = True
		Me.lstOptions.Dock = System.Windows.Forms.DockStyle.Top
		Me.lstOptions.Location = New System.Drawing.Point(0, 0)
		Me.lstOptions.Name = "lstOptions"
		Me.lstOptions.Size = New System.Drawing.Size(184, 107)
		Me.lstOptions.TabIndex = 0
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.cmdOK.Location = New System.Drawing.Point(56, 122)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(56, 23)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "&OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(120, 122)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(56, 23)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "&Cancel"
		'
		'OptionsEditorControl
		'
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lstOptions)
		Me.Name = "OptionsEditorControl"
		Me.Size = New System.Drawing.Size(184, 152)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
