' Connects an autocomplete manager to the text box that a DataGrid text box column uses for
' editing, and switches the manager on and off as the user edits. The nested factory creates a
' wrapper only for a column whose table style is attached to a grid. A key press in the text box
' enables the manager, while validation of the text box or a change of the grid's current cell
' disables it. TearDown runs when the column or the manager is disposed, and detaches the same
' handlers that the constructor attached.
Option Compare Text
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports QuabeTro.Windows.Forms.AutoComplete.Interop

''' <summary>
''' The wrapper for the <see cref="DataGridTextBoxColumn" /> class.
''' </summary>
Public Class DataGridTextBoxColumnWrapper
    Inherits ComponentWrapperBase

    ''' <summary>
    ''' Initializes a new instance of the <see cref="DataGridTextBoxColumnWrapper"/> class.
    ''' </summary>
    ''' <param name="column">
    ''' The <see cref="DataGridTextBoxColumn"/> wrapped.
    ''' </param>
    Private Sub New(ByVal column As DataGridTextBoxColumn)
        MyBase.New(column)

        ' The text box handlers are attached before the validity check, so they are attached on
        ' every path, and TearDown removes them without any condition.
        AddHandler Me.Column.TextBox.KeyPress, AddressOf HandleTextBoxKeyPress
        AddHandler Me.Column.TextBox.Validated, AddressOf HandleTextBoxValidated

        ' The grid handler is attached only when the column is already placed in a table style
        ' that has a grid.
        If Not IsColumnValid(column) Then Return
        AddHandler column.DataGridTableStyle.DataGrid.CurrentCellChanged, AddressOf HandleDataGridCurrentCellChanged
    End Sub
    Protected Overrides Function GetEditControlHandleImpl() As System.IntPtr
        ' No handle while the grid has none, so the text box is not created outside the grid.
        If IsColumnValid(Me.Column) AndAlso Not Me.Column.DataGridTableStyle.DataGrid.IsHandleCreated Then Return IntPtr.Zero
        ' This path is also taken for a column that has no grid, and reading Handle creates the
        ' text box's window if it does not exist yet.
        Return Me.Column.TextBox.Handle
    End Function
    Protected Overrides Function GetEditControlTextImpl() As String
        Return Me.Column.TextBox.Text
    End Function
    ''' <summary>
    ''' Gets the wrapped text box column.
    ''' </summary>
    Protected ReadOnly Property Column() As DataGridTextBoxColumn
        Get
            Return CType(MyBase.Component, DataGridTextBoxColumn)
        End Get
    End Property
    Protected Overrides Sub TearDown()
        RemoveHandler Column.TextBox.KeyPress, AddressOf HandleTextBoxKeyPress
        RemoveHandler Column.TextBox.Validated, AddressOf HandleTextBoxValidated

        ' The same check as in the constructor decides whether the grid handler is removed.
        If IsColumnValid(Column) Then
            RemoveHandler Column.DataGridTableStyle.DataGrid.CurrentCellChanged, AddressOf HandleDataGridCurrentCellChanged
        End If

        ' The base call clears Component, so Column has to be read before this line.
        MyBase.TearDown()
    End Sub
#Region "Hanlders"
    Private Sub HandleTextBoxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Try
            ' Manager is Nothing before initialization and after TearDown, and the resulting
            ' exception is only written to the trace when error tracing is on.
            Me.Manager.Enabled = True
        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub
    Private Sub HandleTextBoxValidated(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Me.Manager.Enabled = False
        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub
    Private Sub HandleDataGridCurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' After the user moves to another cell, suggestions stay off until the next key press.
            Me.Manager.Enabled = False
        Catch ex As Exception
            If Common.Switch.TraceError Then
                Trace.WriteLine(ex.ToString, "AutoComplete")
            End If
        End Try
    End Sub
#End Region
#Region "Checks"
    ''' <summary>
    ''' Returns False when either the table style or its grid is missing.
    ''' </summary>
    Private Shared Function IsColumnValid(ByVal column As DataGridTextBoxColumn) As Boolean
        Return Not (column.DataGridTableStyle Is Nothing OrElse _
                    column.DataGridTableStyle.DataGrid Is Nothing)
    End Function
#End Region

    Friend Class Factory
        Implements IComponentWrapperFactory

        ''' <summary>
        ''' Returns Nothing instead of throwing when the component cannot be wrapped.
        ''' </summary>
        Public Function WrapComponent(ByVal component As IComponent, ByVal designMode As Boolean) As IComponentWrapper Implements IComponentWrapperFactory.WrapComponent
            If CanWrapComponent(component, designMode) Then
                Return New DataGridTextBoxColumnWrapper(CType(component, DataGridTextBoxColumn))
            Else
                Return Nothing
            End If
        End Function
        Public Function CanWrapComponent(ByVal component As IComponent, ByVal designMode As Boolean) As Boolean Implements IComponentWrapperFactory.CanWrapComponent
            If component Is Nothing Then Return False
            If Not TypeOf component Is DataGridTextBoxColumn Then Return False
            ' designMode is not used, and a column that has no grid yet is rejected.
            If Not IsColumnValid(CType(component, DataGridTextBoxColumn)) Then Return False

            Return True
        End Function
    End Class
End Class
