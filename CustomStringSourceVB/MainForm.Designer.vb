Option Compare Text
Option Strict On
Option Explicit On

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form
	Private WithEvents FormManager1 As QuabeTro.Windows.Forms.AutoComplete.FormManager
	Friend WithEvents label2 As System.Windows.Forms.Label
	Friend WithEvents textBox1 As System.Windows.Forms.TextBox
	Friend WithEvents label1 As System.Windows.Forms.Label
	Private components As System.ComponentModel.IContainer

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	<DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.FormManager1 = New QuabeTro.Windows.Forms.AutoComplete.FormManager(Me.components)
		Me.label2 = New System.Windows.Forms.Label
		Me.textBox1 = New System.Windows.Forms.TextBox
		Me.label1 = New System.Windows.Forms.Label
		CType(Me.FormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'label2
		'
		Me.label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.label2.Location = New System.Drawing.Point(16, 56)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(408, 64)
		Me.label2.TabIndex = 5
		Me.label2.Text = "The text box above displays autocomplete strings from a text file. This is acompl" & _
			"ished by the TextFileStringSource class' implementation of the IStringSource int" & _
			"erface. See the code for details."
		Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'textBox1
		'
		Me.textBox1.Location = New System.Drawing.Point(136, 16)
		Me.textBox1.Name = "textBox1"
		Me.FormManager1.SetNamespace(Me.textBox1, "TextBox1")
		Me.textBox1.Size = New System.Drawing.Size(288, 20)
		Me.textBox1.TabIndex = 4
		Me.textBox1.Text = ""
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(16, 16)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(128, 23)
		Me.label1.TabIndex = 3
		Me.label1.Text = "&Custom autocomplete:"
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(442, 143)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.textBox1)
		Me.Controls.Add(Me.label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Name = "Form1"
		Me.Text = "Custom AutoComplete Sample (VB)"
		CType(Me.FormManager1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
