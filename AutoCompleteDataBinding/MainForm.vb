' Loads customer records from an XML file next to the assembly into a dataset, binds a grid and
' two text boxes to them, and registers the CompanyName and ContactName data as string sources
' with FormManager1.
Option Compare Text

Imports System.IO

Public Class MainForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim xmlFilename As String
            ' The path is built from the assembly's folder rather than the working directory, so
            ' Customers.xml must be deployed beside the executable.
            xmlFilename = _
                Path.Combine(Path.GetDirectoryName(Me.GetType().Assembly.Location), "Customers.xml")
            Me.CustomersDataSet.ReadXml(xmlFilename)
            Me.CustomersGrid.SetDataBinding(Me.CustomersDataSet, "Customers")
            ' The "Customers.CompanyName" path goes through the same dataset the grid uses, so the
            ' text boxes share its currency manager and follow the selected row.
            Me.txtCompanyName.DataBindings.Add("Text", Me.CustomersDataSet, "Customers.CompanyName")
            Me.txtContactName.DataBindings.Add("Text", Me.CustomersDataSet, "Customers.ContactName")
            Me.FormManager1.SetStringSource(Me.CompanyNameColumn, CustomersDataSet, "Customers.CompanyName")
            Me.FormManager1.SetStringSource(Me.txtCompanyName, CustomersDataSet, "Customers.CompanyName")
            Me.FormManager1.SetStringSource(Me.ContactNameColumn, CustomersDataSet, "Customers.ContactName")
            Me.FormManager1.SetStringSource(Me.txtContactName, CustomersDataSet, "Customers.ContactName")
        Catch ex As Exception
            ' A missing or malformed file stops at the first failing step, leaving the later
            ' bindings unset. The error is logged and then shown to the user.
            Trace.WriteLine(ex.ToString())
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
