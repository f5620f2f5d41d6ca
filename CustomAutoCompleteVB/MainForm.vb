Option Compare Text

Imports System.ServiceProcess
Imports QuabeTro.Windows.Forms.AutoComplete

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim services() As ServiceController = ServiceController.GetServices
            ServicesCombo.DataSource = services
            ' These bindings use the same array object as the combo's DataSource, so they share
            ' one CurrencyManager; choosing a combo item moves all three text boxes to that
            ' service.
            txtDisplayName.DataBindings.Add("Text", services, "DisplayName")
            txtServiceName.DataBindings.Add("Text", services, "ServiceName")
            ' Status is read when the service is fetched and is not refreshed here.
            txtStatus.DataBindings.Add("Text", services, "Status")

            ' This member must match the combo's DisplayMember, or suggestions would not match the
            ' listed items.
            FormManager1.SetStringSource(ServicesCombo, services, "DisplayName")
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox(ex.Message, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ServicesCombo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ServicesCombo.KeyDown
        Try
            'if the user presses the Enter key, we find out what service
            'the user typed into the combo box, then select that service
            'by changing SelectedIndex if we find the service
            If e.KeyCode = Keys.Enter Then
                ' FindString is a case-insensitive prefix match on the text currently shown
                ' (DisplayMember), returns the first match in list order, or -1 if none.
                Dim foundIndex As Integer = ServicesCombo.FindString(ServicesCombo.Text)
                If foundIndex >= 0 Then
                    ServicesCombo.SelectedIndex = foundIndex
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub 'ServicesCombo_KeyDown

    Private Sub chkShowServiceNames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowServiceNames.CheckedChanged
        Try
            'if it is checked, switch to using ServiceName instead of DisplayName
            'for the ComboBox items.
            Dim memberName As String = "DisplayName"
            If chkShowServiceNames.Checked = True Then
                memberName = "ServiceName"
            End If

            'set the ComboBox's DisplayMember to the member of the items
            '(the property to show in the list) to display
            ServicesCombo.DisplayMember = memberName

            'notify the AutoComplete component to re-read the selected member from the
            'ServicesCombo's items
            FormManager1.SetStringSource(Me.ServicesCombo, ServicesCombo.DataSource, memberName)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MsgBox(ex.Message, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
        End Try
    End Sub 'chkShowServiceNames_CheckedChanged

End Class
