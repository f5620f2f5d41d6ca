' A design-time dialog for editing the AutoComplete strings of the designer's components, one list
' row per manager namespace. OnLoad builds the rows from the designer's components. Selecting a
' row loads its strings into the shared Strings text box, and every edit there is written back to
' the row held in _LastSelectedItem. EnableCommands recomputes the button and menu states after
' each change. On OK, only the rows whose text differs from what was loaded are saved.
Option Compare Text
Option Explicit On 
Option Strict On
Imports System.ComponentModel
Imports System.Windows.Forms

Friend Class ManageStrings
    Inherits System.Windows.Forms.Form

#Region " Constructor "

    ''' <summary>
    ''' The cast of designer.Component to IFormManagerService throws if the component does not
    ''' implement it, so the form cannot be built without a manager service.
    ''' </summary>
    Public Sub New(ByVal designer As FormManagerDesigner)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If designer Is Nothing Then
            Throw New ArgumentNullException("designer")
        End If

        _Designer = designer
        _Manager = CType(_Designer.Component, IFormManagerService)
    End Sub

#End Region

#Region " Fields "

    Private _Designer As FormManagerDesigner
    Private _Manager As IFormManagerService
    ''' <summary>
    ''' The row whose strings the text box is showing, or Nothing when no row is selected; edits in
    ''' the text box are written only to this row.
    ''' </summary>
    Private _LastSelectedItem As ControlManagerListViewItem

    ''' <summary>
    ''' {0} is filled with the selected row's namespace, and the ampersand marks the label's access
    ''' key.
    ''' </summary>
    Private Const StringsLabelFormat As String = "&AutoComplete Strings for {0}:"
    Private Const StringsLabelNoSelection As String = "&AutoComplete Strings for (no selection):"

#End Region

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            MyBase.OnLoad(e)

            ' The caption set in the form designer serves as the format string, so any {0} in it
            ' is replaced by the root component's name.
            Text = String.Format(Text, _Designer.RootComponentName)

            ' Maps each namespace to its row so components that share a namespace collapse into
            ' one row. If two components both report namespace "X", the first creates the row and
            ' the second only flags it, giving the caption "X (multiple controls)".
            Dim indexedItems As New Hashtable
            Dim c As IComponent
            Dim mgr As IComponentManager
            Dim item As ControlManagerListViewItem
            For Each c In _Designer.GetComponents()
                mgr = _Manager.LookupComponentManager(c)
                ' Components with no manager, or whose StringSource is Nothing or not an
                ' IStringSource, get no row.
                If Not mgr Is Nothing AndAlso TypeOf mgr.StringSource Is IStringSource Then
                    If indexedItems.ContainsKey(mgr.Namespace) Then
                        CType(indexedItems(mgr.Namespace), ControlManagerListViewItem).RepresentsMultipleControls = True
                    Else
                        item = New ControlManagerListViewItem(mgr)
                        ControlsList.Items.Add(item)
                        indexedItems.Add(mgr.Namespace, item)
                    End If
                End If
            Next c

            If ControlsList.Items.Count > 0 Then
                ' Selecting the first row raises SelectedIndexChanged, which fills the text box
                ' and label before the dialog is shown.
                ControlsList.Items(0).Selected = True
            End If

            EnableCommands()

        Catch ex As Exception

            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If

            ' A failure here is reported, but the dialog still opens with whatever rows were added
            ' before the error.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub EnableCommands()
        Try
            ' OK is enabled only while at least one row differs from its loaded strings.
            ButtonOK.Enabled = IsListViewDirty()
            ClearStringsMenu.Enabled = (Not _LastSelectedItem Is Nothing AndAlso _LastSelectedItem.Strings.Length > 0)
            ClearAllStringsMenu.Enabled = (ControlsList.Items.Count > 0)
            ResetStringsMenu.Enabled = (Not _LastSelectedItem Is Nothing AndAlso _LastSelectedItem.IsDirty)
            ResetAllStringsMenu.Enabled = (ControlsList.Items.Count > 0)
            ' With no row selected there is nowhere to store edits, so the text box is made
            ' read-only.
            Strings.ReadOnly = (_LastSelectedItem Is Nothing)
        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Falls through to the Boolean default of False when the list is empty or no row is dirty.
    ''' </summary>
    Private Function IsListViewDirty() As Boolean
        For Each item As ControlManagerListViewItem In ControlsList.Items
            If item.IsDirty Then
                Return True
            End If
        Next item
    End Function

    Private Sub Strings_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Strings.GotFocus
        Try
            ' While the text box has focus, Enter typed there must not be taken as a click on OK;
            ' the next handler restores the accept button.
            AcceptButton = Nothing
        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    Private Sub Strings_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Strings.LostFocus
        Try
            AcceptButton = Me.ButtonOK
        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    Private Sub ControlsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlsList.SelectedIndexChanged

        Try
            ' The previous row receives the current text before the text box is switched to the
            ' new row.
            If Not _LastSelectedItem Is Nothing Then
                _LastSelectedItem.Strings = Strings.Text
            End If

            _LastSelectedItem = Nothing

            If ControlsList.SelectedItems.Count > 0 Then
                _LastSelectedItem = CType(ControlsList.SelectedItems(0), ControlManagerListViewItem)
                ' Setting the text raises TextChanged, which writes the same value back to the new
                ' row and leaves its dirty state unchanged.
                Strings.Text = _LastSelectedItem.Strings
                StringsLabel.Text = String.Format(ManageStrings.StringsLabelFormat, _LastSelectedItem.ControlNamespace)
            Else
                ' The ListView also raises this event while a selection is being replaced, so this
                ' branch can run briefly between two selections. The old text stays visible, but
                ' it is read-only.
                StringsLabel.Text = ManageStrings.StringsLabelNoSelection
            End If

            EnableCommands()

        Catch ex As Exception

            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If

        End Try

    End Sub

    Private Sub ResetStringsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetStringsMenu.Click

        Try
            ' The menu is enabled only when a row is selected and dirty; otherwise the null
            ' reference is caught here and traced.
            _LastSelectedItem.ResetStrings()
            Strings.Text = _LastSelectedItem.Strings
            EnableCommands()

        Catch ex As Exception

            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If

        End Try

    End Sub

    Private Sub ClearStringsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearStringsMenu.Click
        Try
            ' If the loaded strings were also empty, the row stays clean.
            _LastSelectedItem.Strings = ""
            Strings.Text = _LastSelectedItem.Strings
            EnableCommands()
        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    Private Sub ResetAllStringsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetAllStringsMenu.Click
        Try

            For Each item As ControlManagerListViewItem In ControlsList.Items
                item.ResetStrings()
            Next item

            ' _LastSelectedItem is cleared before the selection and text box are emptied, so the
            ' resulting SelectedIndexChanged and TextChanged events do not write the blank text
            ' into a row. Reversing the order would overwrite the reset strings of the previously
            ' selected row.
            _LastSelectedItem = Nothing
            ControlsList.SelectedItems.Clear()
            Strings.Text = ""

            EnableCommands()

        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    Private Sub ClearAllStringsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearAllStringsMenu.Click
        Try

            For Each item As ControlManagerListViewItem In ControlsList.Items
                item.Strings = ""
            Next item

            ' The same ordering as in the reset handler keeps the emptied text box from being
            ' written into a row.
            _LastSelectedItem = Nothing
            ControlsList.SelectedItems.Clear()
            Strings.Text = ""

            EnableCommands()

        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    Private Sub Strings_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Strings.TextChanged
        Try
            If Not _LastSelectedItem Is Nothing Then
                ' Writing through on every keystroke updates the row's asterisk and the OK button
                ' immediately.
                _LastSelectedItem.Strings = Strings.Text
            End If
            EnableCommands()

        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    Private Sub Strings_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Strings.KeyDown
        Try

            ' Only Alt+Up and Alt+Down move the selection, and the text box does not see them.
            ' All other keys reach the text box untouched.
            If (e.KeyCode <> Keys.Down AndAlso e.KeyCode <> Keys.Up) OrElse Not e.Alt Then
                Return
            End If

            e.Handled = True

            Dim index As Integer

            ' Alt+Up with no selection picks the first row, and Alt+Down picks the last. With
            ' three rows and index 2 selected, Alt+Down gives index 3, which is out of range, so
            ' the selection stays.
            If e.KeyCode = Keys.Up Then
                If ControlsList.SelectedItems.Count = 0 Then
                    index = 0
                Else
                    index = ControlsList.SelectedItems(0).Index - 1
                End If
            Else
                If ControlsList.SelectedItems.Count = 0 Then
                    index = ControlsList.Items.Count - 1
                Else
                    index = ControlsList.SelectedItems(0).Index + 1
                End If
            End If

            If index < 0 OrElse index >= ControlsList.Items.Count Then
                Return
            End If

            ' Selecting the row raises SelectedIndexChanged, which loads its strings.
            ControlsList.Items(index).Selected = True

        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            For Each item As ControlManagerListViewItem In ControlsList.Items
                If item.IsDirty Then
                    ' If a save throws, the rows already saved stay saved, the later ones are
                    ' skipped, and the dialog stays open because DialogResult is never set.
                    item.SaveStrings()
                End If
            Next item

            DialogResult = DialogResult.OK

            Close()

        Catch ex As Exception

            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If

            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        Finally

            ' This runs on both success and failure, so the wait cursor never remains.
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' A list row that owns one manager's strings. It keeps the text as loaded and the edited text,
    ''' and the second column shows the component's type name.
    ''' </summary>
    Private Class ControlManagerListViewItem
        Inherits System.Windows.Forms.ListViewItem

        Public Sub New(ByVal mgr As IComponentManager)
            MyBase.New()

            ' Creates SubItems(1) so RefreshItemDisplay can write the type name into it.
            SubItems.Add("")
            _Manager = mgr
            _StringSource = CType(mgr.StringSource, IStringSource)
            LoadStringSource()
            ' The buffer has just been copied from the original, so the row starts clean.
            _IsDirty = False
            RefreshItemDisplay()
        End Sub

        Private _StringBuffer As String = ""
        Private _OriginalStringBuffer As String = ""
        Private _IsDirty, _RepresentsMultipleControls As Boolean

        Public Property Strings() As String
            Get
                Return _StringBuffer
            End Get
            Set(ByVal Value As String)
                ' Nothing is stored as an empty string, so comparisons and Length never see a
                ' null.
                If Value Is Nothing Then
                    Value = ""
                End If
                _StringBuffer = Value

                ' String.Compare with no options is case-sensitive, so changing only the case of a
                ' string marks the row dirty.
                _IsDirty = (String.Compare(_StringBuffer, _OriginalStringBuffer) <> 0)
                RefreshItemDisplay()
            End Set
        End Property

        Public Sub ResetStrings()
            Strings = _OriginalStringBuffer
        End Sub

        Public ReadOnly Property IsDirty() As Boolean
            Get
                Return _IsDirty
            End Get
        End Property

        Public Property RepresentsMultipleControls() As Boolean
            Get
                Return _RepresentsMultipleControls
            End Get
            Set(ByVal Value As Boolean)
                _RepresentsMultipleControls = Value
                RefreshItemDisplay()
            End Set
        End Property

        Public Sub SaveStrings()
            ' Clean rows are never written, even if called directly.
            If Not IsDirty Then
                Return
            End If
            StringSourceHelper.SaveStrings(_StringSource, _StringBuffer)
        End Sub

        Public ReadOnly Property ControlNamespace() As String
            Get
                Return _Manager.Namespace
            End Get
        End Property

        Private Sub LoadStringSource()
            _StringBuffer = StringSourceHelper.LoadStrings(_StringSource)
            _OriginalStringBuffer = _StringBuffer
        End Sub

        ''' <summary>
        ''' The caption is rebuilt from scratch each time. For namespace "Names", with multiple
        ''' controls and unsaved edits, it reads "Names (multiple controls)*".
        ''' </summary>
        Private Sub RefreshItemDisplay()
            Text = _Manager.Namespace

            If _RepresentsMultipleControls Then
                Text &= " (multiple controls)"
            End If

            SubItems(1).Text = _Manager.Component.GetType.Name

            If _IsDirty Then
                Text &= "*"
            End If
        End Sub

        Private _Manager As IComponentManager
        Private _StringSource As IStringSource
    End Class
End Class
