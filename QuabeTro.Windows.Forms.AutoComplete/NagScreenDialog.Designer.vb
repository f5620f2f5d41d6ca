Option Compare Text
Option Explicit On


Partial Friend Class NagScreenDialog : Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private WithEvents OKButton As System.Windows.Forms.Button
  Private WithEvents InfoLabel As System.Windows.Forms.RichTextBox
  Friend WithEvents Logo As System.Windows.Forms.PictureBox

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(NagScreenDialog))
    Me.OKButton = New System.Windows.Forms.Button
    Me.InfoLabel = New System.Windows.Forms.RichTextBox
    Me.Logo = New System.Windows.Forms.PictureBox
    Me.SuspendLayout()
    '
    'OKButton
    '
    Me.OKButton.BackColor = System.Drawing.SystemColors.Control
    Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OKButton.Location = New System.Drawing.Point(432, 216)
    Me.OKButton.Name = "OKButton"
    Me.OKButton.Size = New System.Drawing.Size(72, 23)
    Me.OKButton.TabIndex = 0
    Me.OKButton.Text = "OK"
    '
    'InfoLabel
    '
    Me.InfoLabel.BackColor = System.Drawing.Color.White
    Me.InfoLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.InfoLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.InfoLabel.ForeColor = System.Drawing.Color.Black
    Me.InfoLabel.Location = New System.Drawing.Point(16, 16)
    Me.InfoLabel.Name = "InfoLabel"
    Me.InfoLabel.ReadOnly = True
    Me.InfoLabel.Size = New System.Drawing.Size(496, 176)
    Me.InfoLabel.TabIndex = 1
    Me.InfoLabel.TabStop = False
    Me.InfoLabel.Text = ""
    '
    'Logo
    '
    Me.Logo.Image = CType(resources.GetObject("Logo.Image"), System.Drawing.Image)
    Me.Logo.Location = New System.Drawing.Point(16, 200)
    Me.Logo.Name = "Logo"
    Me.Logo.Size = New System.Drawing.Size(177, 45)
    Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.Logo.TabIndex = 8
    Me.Logo.TabStop = False
    '
    'NagScreenDialog
    '
    Me.AcceptButton = Me.OKButton
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
    Me.BackColor = System.Drawing.Color.White
    Me.CancelButton = Me.OKButton
    Me.ClientSize = New System.Drawing.Size(522, 263)
    Me.Controls.Add(Me.Logo)
    Me.Controls.Add(Me.InfoLabel)
    Me.Controls.Add(Me.OKButton)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
    Me.ForeColor = System.Drawing.Color.Black
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "NagScreenDialog"
    Me.Text = "QuabeTro Dynamic AutoComplete Tool™ Evaluation Version"
    Me.ResumeLayout(False)

  End Sub

End Class
