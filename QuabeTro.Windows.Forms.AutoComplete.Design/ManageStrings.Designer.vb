Partial Class ManageStrings

#Region " Dispose "

    ' Clean up any resources being used.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then

            If (Not components Is Nothing) Then
                components.Dispose()
            End If

        End If

        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " Controls "

    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents ControlsList As System.Windows.Forms.ListView
    Private WithEvents TypeColumn As System.Windows.Forms.ColumnHeader
    Private WithEvents StringsLabel As System.Windows.Forms.Label
    Private WithEvents Strings As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Logo As System.Windows.Forms.PictureBox
    Private WithEvents ButtonOK As System.Windows.Forms.Button
    Private WithEvents ButtonCancel As System.Windows.Forms.Button
    Private WithEvents ControlsMenu As System.Windows.Forms.ContextMenu
    Private WithEvents ResetStringsMenu As System.Windows.Forms.MenuItem
    Private WithEvents ClearStringsMenu As System.Windows.Forms.MenuItem
    Private WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Private WithEvents ResetAllStringsMenu As System.Windows.Forms.MenuItem
    Private WithEvents ClearAllStringsMenu As System.Windows.Forms.MenuItem
    Private WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents NamespaceColumn As System.Windows.Forms.ColumnHeader

#End Region

#Region "Designer Generated Code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ManageStrings))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ControlsList = New System.Windows.Forms.ListView()
        Me.NamespaceColumn = New System.Windows.Forms.ColumnHeader()
        Me.TypeColumn = New System.Windows.Forms.ColumnHeader()
        Me.ControlsMenu = New System.Windows.Forms.ContextMenu()
        Me.ResetStringsMenu = New System.Windows.Forms.MenuItem()
        Me.ClearStringsMenu = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.ResetAllStringsMenu = New System.Windows.Forms.MenuItem()
        Me.ClearAllStringsMenu = New System.Windows.Forms.MenuItem()
        Me.StringsLabel = New System.Windows.Forms.Label()
        Me.Strings = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "&Controls:"
        '
        'ControlsList
        '
        Me.ControlsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NamespaceColumn, Me.TypeColumn})
        Me.ControlsList.ContextMenu = Me.ControlsMenu
        Me.ControlsList.FullRowSelect = True
        Me.ControlsList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ControlsList.HideSelection = False
        Me.ControlsList.Location = New System.Drawing.Point(16, 88)
        Me.ControlsList.MultiSelect = False
        Me.ControlsList.Name = "ControlsList"
        Me.ControlsList.Size = New System.Drawing.Size(264, 224)
        Me.ControlsList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ControlsList.TabIndex = 5
        Me.ControlsList.View = System.Windows.Forms.View.Details
        '
        'NamespaceColumn
        '
        Me.NamespaceColumn.Text = "Namespace"
        Me.NamespaceColumn.Width = 180
        '
        'TypeColumn
        '
        Me.TypeColumn.Text = "Type"
        Me.TypeColumn.Width = 80
        '
        'ControlsMenu
        '
        Me.ControlsMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ResetStringsMenu, Me.ClearStringsMenu, Me.MenuItem1, Me.ResetAllStringsMenu, Me.ClearAllStringsMenu})
        '
        'ResetStringsMenu
        '
        Me.ResetStringsMenu.Index = 0
        Me.ResetStringsMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.ResetStringsMenu.Text = "&Reset AutoComplete Strings"
        '
        'ClearStringsMenu
        '
        Me.ClearStringsMenu.Index = 1
        Me.ClearStringsMenu.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.ClearStringsMenu.Text = "&Clear AutoComplete Strings"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "-"
        '
        'ResetAllStringsMenu
        '
        Me.ResetAllStringsMenu.Index = 3
        Me.ResetAllStringsMenu.Text = "R&eset All AutoComplete Strings"
        '
        'ClearAllStringsMenu
        '
        Me.ClearAllStringsMenu.Index = 4
        Me.ClearAllStringsMenu.Text = "C&lear All AutoComplete Strings"
        '
        'StringsLabel
        '
        Me.StringsLabel.Location = New System.Drawing.Point(288, 72)
        Me.StringsLabel.Name = "StringsLabel"
        Me.StringsLabel.Size = New System.Drawing.Size(264, 23)
        Me.StringsLabel.TabIndex = 0
        Me.StringsLabel.Text = "&AutoComplete Strings:"
        '
        'Strings
        '
        Me.Strings.Location = New System.Drawing.Point(288, 88)
        Me.Strings.Multiline = True
        Me.Strings.Name = "Strings"
        Me.Strings.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Strings.Size = New System.Drawing.Size(264, 224)
        Me.Strings.TabIndex = 1
        Me.Strings.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(536, 32)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Click on the control whose AutoComplete strings you'd like to edit and change the" & _
        " strings in the AutoComplete Strings box on the right. Please, place each individ" & _
        "ual string on a new line."
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(376, 352)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(80, 23)
        Me.ButtonOK.TabIndex = 2
        Me.ButtonOK.Text = "&OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(472, 352)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 23)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "Cancel"
        '
        'Logo
        '
        Me.Logo.Image = CType(resources.GetObject("Logo.Image"), System.Drawing.Image)
        Me.Logo.Location = New System.Drawing.Point(16, 340)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(177, 45)
        Me.Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Logo.TabIndex = 7
        Me.Logo.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(288, 312)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(264, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "TIP: Use Alt+Up/Down keys to select controls."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 312)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(264, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "TIP: Right-click for context menu."
        '
        'ManageStrings
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(570, 399)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Logo)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Strings)
        Me.Controls.Add(Me.StringsLabel)
        Me.Controls.Add(Me.ControlsList)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ManageStrings"
        Me.Text = "Manage AutoComplete Strings on {0}"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
