Partial Class MainForm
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

    Private WithEvents CustomersGrid As System.Windows.Forms.DataGrid
    Private WithEvents CustomersTableStyle As System.Windows.Forms.DataGridTableStyle
    Private WithEvents CompanyNameColumn As System.Windows.Forms.DataGridTextBoxColumn
    Private WithEvents ContactNameColumn As System.Windows.Forms.DataGridTextBoxColumn
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Private WithEvents txtContactName As System.Windows.Forms.TextBox
    Private WithEvents CustomersDataSet As System.Data.DataSet
    Friend WithEvents FormManager1 As QuabeTro.Windows.Forms.AutoComplete.FormManager

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.CustomersGrid = New System.Windows.Forms.DataGrid
        Me.CustomersTableStyle = New System.Windows.Forms.DataGridTableStyle
        Me.CompanyNameColumn = New System.Windows.Forms.DataGridTextBoxColumn
        Me.ContactNameColumn = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCompanyName = New System.Windows.Forms.TextBox
        Me.txtContactName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CustomersDataSet = New System.Data.DataSet
        Me.FormManager1 = New QuabeTro.Windows.Forms.AutoComplete.FormManager(Me.components)
        CType(Me.CustomersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CustomersDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CustomersGrid
        '
        Me.CustomersGrid.AllowNavigation = False
        Me.CustomersGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CustomersGrid.DataMember = ""
        Me.CustomersGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.CustomersGrid.Location = New System.Drawing.Point(16, 16)
        Me.CustomersGrid.Name = "CustomersGrid"
        Me.CustomersGrid.Size = New System.Drawing.Size(528, 184)
        Me.CustomersGrid.TabIndex = 0
        Me.CustomersGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.CustomersTableStyle})
        '
        'CustomersTableStyle
        '
        Me.CustomersTableStyle.DataGrid = Me.CustomersGrid
        Me.CustomersTableStyle.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.CompanyNameColumn, Me.ContactNameColumn})
        Me.CustomersTableStyle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.CustomersTableStyle.MappingName = "Customers"
        '
        'CompanyNameColumn
        '
        Me.CompanyNameColumn.Format = ""
        Me.CompanyNameColumn.FormatInfo = Nothing
        Me.CompanyNameColumn.HeaderText = "Company Name"
        Me.CompanyNameColumn.MappingName = "CompanyName"
        Me.FormManager1.SetNamespace(Me.CompanyNameColumn, "CompanyNameColumn")
        Me.CompanyNameColumn.Width = 245
        '
        'ContactNameColumn
        '
        Me.ContactNameColumn.Format = ""
        Me.ContactNameColumn.FormatInfo = Nothing
        Me.ContactNameColumn.HeaderText = "Contact Name"
        Me.ContactNameColumn.MappingName = "ContactName"
        Me.FormManager1.SetNamespace(Me.ContactNameColumn, "ContactNameColumn")
        Me.ContactNameColumn.Width = 225
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(16, 256)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(528, 64)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "The DataGrid above has both columns autocomplete-enabled. If you start typing in " & _
            "the grid, autocomplete displays set of names from the appropriate Customers table" & _
            " column. Check out the MainForm_Load event handler in order to see how it has bee" & _
            "n wired up."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(16, 216)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "&Company Name:"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCompanyName.Location = New System.Drawing.Point(112, 216)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.FormManager1.SetNamespace(Me.txtCompanyName, "txtCompanyName")
        Me.txtCompanyName.Size = New System.Drawing.Size(168, 20)
        Me.txtCompanyName.TabIndex = 3
        Me.txtCompanyName.Text = ""
        '
        'txtContactName
        '
        Me.txtContactName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtContactName.Location = New System.Drawing.Point(400, 216)
        Me.txtContactName.Name = "txtContactName"
        Me.FormManager1.SetNamespace(Me.txtContactName, "txtContactName")
        Me.txtContactName.Size = New System.Drawing.Size(144, 20)
        Me.txtContactName.TabIndex = 5
        Me.txtContactName.Text = ""
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(296, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "C&ontact Name:"
        '
        'CustomersDataSet
        '
        Me.CustomersDataSet.DataSetName = "CustomersDataSet"
        Me.CustomersDataSet.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(564, 337)
        Me.Controls.Add(Me.txtContactName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCompanyName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CustomersGrid)
        Me.MinimumSize = New System.Drawing.Size(576, 368)
        Me.Name = "MainForm"
        Me.Text = "AutoComplete Data Binding Sample (VB)"
        CType(Me.CustomersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CustomersDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
