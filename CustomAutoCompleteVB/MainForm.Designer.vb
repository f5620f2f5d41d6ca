Partial Public Class MainForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents ServicesCombo As System.Windows.Forms.ComboBox
    Private WithEvents ServiceDetails As System.Windows.Forms.GroupBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents txtServiceName As System.Windows.Forms.TextBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents FormManager1 As QuabeTro.Windows.Forms.AutoComplete.FormManager
    Private WithEvents chkShowServiceNames As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.ServicesCombo = New System.Windows.Forms.ComboBox
        Me.ServiceDetails = New System.Windows.Forms.GroupBox
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtServiceName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDisplayName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.FormManager1 = New QuabeTro.Windows.Forms.AutoComplete.FormManager(Me.components)
        Me.chkShowServiceNames = New System.Windows.Forms.CheckBox
        Me.ServiceDetails.SuspendLayout()
        CType(Me.FormManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Services:"
        '
        'ServicesCombo
        '
        Me.ServicesCombo.DisplayMember = "DisplayName"
        Me.ServicesCombo.Location = New System.Drawing.Point(112, 24)
        Me.ServicesCombo.Name = "ServicesCombo"
        Me.FormManager1.SetNamespace(Me.ServicesCombo, "ServicesCombo")
        Me.FormManager1.SetOptions(Me.ServicesCombo, QuabeTro.Windows.Forms.AutoComplete.AutoCompleteOptions.AutoSuggest)
        Me.ServicesCombo.Size = New System.Drawing.Size(320, 21)
        Me.ServicesCombo.TabIndex = 1
        Me.ServicesCombo.ValueMember = "ServiceName"
        '
        'ServiceDetails
        '
        Me.ServiceDetails.Controls.Add(Me.txtStatus)
        Me.ServiceDetails.Controls.Add(Me.Label5)
        Me.ServiceDetails.Controls.Add(Me.txtServiceName)
        Me.ServiceDetails.Controls.Add(Me.Label4)
        Me.ServiceDetails.Controls.Add(Me.txtDisplayName)
        Me.ServiceDetails.Controls.Add(Me.Label3)
        Me.ServiceDetails.Location = New System.Drawing.Point(24, 72)
        Me.ServiceDetails.Name = "ServiceDetails"
        Me.ServiceDetails.Size = New System.Drawing.Size(408, 104)
        Me.ServiceDetails.TabIndex = 3
        Me.ServiceDetails.TabStop = False
        '
        'txtStatus
        '
        Me.FormManager1.SetEnabled(Me.txtStatus, False)
        Me.txtStatus.Location = New System.Drawing.Point(288, 56)
        Me.txtStatus.Name = "txtStatus"
        Me.FormManager1.SetNamespace(Me.txtStatus, "txtStatus")
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(104, 20)
        Me.txtStatus.TabIndex = 5
        Me.txtStatus.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(232, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 23)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Status:"
        '
        'txtServiceName
        '
        Me.FormManager1.SetEnabled(Me.txtServiceName, False)
        Me.txtServiceName.Location = New System.Drawing.Point(96, 56)
        Me.txtServiceName.Name = "txtServiceName"
        Me.FormManager1.SetNamespace(Me.txtServiceName, "txtServiceName")
        Me.txtServiceName.ReadOnly = True
        Me.txtServiceName.Size = New System.Drawing.Size(104, 20)
        Me.txtServiceName.TabIndex = 3
        Me.txtServiceName.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Service Name:"
        '
        'txtDisplayName
        '
        Me.FormManager1.SetEnabled(Me.txtDisplayName, False)
        Me.txtDisplayName.Location = New System.Drawing.Point(96, 24)
        Me.txtDisplayName.Name = "txtDisplayName"
        Me.FormManager1.SetNamespace(Me.txtDisplayName, "txtDisplayName")
        Me.txtDisplayName.ReadOnly = True
        Me.txtDisplayName.Size = New System.Drawing.Size(296, 20)
        Me.txtDisplayName.TabIndex = 1
        Me.txtDisplayName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Display Name:"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(24, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(408, 64)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "The ComboBox above lists all services available on the local machine. It is auto" & _
        "complete-enabled with autocomplete strings from the same list of services. See t" & _
        "he code for details."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkShowServiceNames
        '
        Me.chkShowServiceNames.Location = New System.Drawing.Point(112, 48)
        Me.chkShowServiceNames.Name = "chkShowServiceNames"
        Me.chkShowServiceNames.Size = New System.Drawing.Size(320, 24)
        Me.chkShowServiceNames.TabIndex = 2
        Me.chkShowServiceNames.Text = "Show Service&Names (not DisplayNames)"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(458, 279)
        Me.Controls.Add(Me.chkShowServiceNames)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ServiceDetails)
        Me.Controls.Add(Me.ServicesCombo)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "Custom AutoComplete Sample (VB)"
        Me.ServiceDetails.ResumeLayout(False)
        CType(Me.FormManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
