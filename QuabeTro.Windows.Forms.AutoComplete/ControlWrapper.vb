Option Compare Text
Option Strict On
Option Explicit On

''' <summary>
''' The wrapper for the control class <see cref="Control"/> which permit to work with
''' an AutoComplete (provider, extender...). The control has an handle, can be validated,
''' and disposed without any special behaviour.
''' </summary>
''' <seealso cref="ComponentWrapperBase" />
Public Class ControlWrapper
    Inherits ComponentWrapperBase

    ''' <summary>
    ''' Initializes a new instance of the <see cref="ControlWrapper" /> class.
    ''' <para>
    ''' A <see cref="ArgumentNullException"/> will be thrown if control is a
    ''' null reference (<c>Nothing</c> in Visual Basic).
    ''' </para>
    ''' </summary>
    ''' <param name="control">The <see cref="Control" />wrapped.</param>
    Public Sub New(ByVal control As Control)
        ' The base constructor throws on Nothing before any AddHandler here runs.
        MyBase.New(control)
        AddHandler control.Validated, AddressOf ControlValidated
        AddHandler control.HandleCreated, AddressOf ControlHandleCreated
    End Sub

    Protected Overrides Function GetEditControlTextImpl() As String
        Return Me.Control.Text
    End Function
    Protected Overrides Function GetEditControlHandleImpl() As IntPtr
        ' Reading Control.Handle creates the window handle if it does not exist yet. Valid only
        ' before TearDown, which leaves Control as Nothing.
        Return Me.Control.Handle
    End Function
    ''' <summary>
    ''' Gets the wrapped window.
    ''' </summary>
    Protected ReadOnly Property Control() As Control
        Get
            ' The constructor accepts only a Control, so this cast does not fail while Component
            ' is set.
            Return CType(Me.Component, Control)
        End Get
    End Property

#Region "Control related events"
    ''' <summary>
    ''' Handles the <see cref="E:System.Windows.Forms.Control.Validated" /> event.
    ''' </summary>
    ''' <param name="sender">The event sender.</param>
    ''' <param name="e">
    ''' An <see cref="EventArgs" /> that contains the event data.
    ''' </param>
    Private Sub ControlValidated(ByVal sender As Object, ByVal e As EventArgs)
        OnComponentValidated(e)
    End Sub
    ''' <summary>
    ''' Handles the <see cref="E:System.Windows.Forms.Control.HandleCreated" /> event.
    ''' </summary>
    ''' <param name="sender">The event sender.</param>
    ''' <param name="e">
    ''' An <see cref="EventArgs" /> that contains the event data.
    ''' </param>
    Private Sub ControlHandleCreated(ByVal sender As Object, ByVal e As EventArgs)
        OnComponentHandleCreated(e)
    End Sub
#End Region

    Protected Overrides Sub TearDown()
        ' Handlers are removed before MyBase.TearDown because the base clears Component, after
        ' which Me.Control is Nothing.
        RemoveHandler Me.Control.Validated, AddressOf ControlValidated
        RemoveHandler Me.Control.HandleCreated, AddressOf ControlHandleCreated
        MyBase.TearDown()
    End Sub
End Class
