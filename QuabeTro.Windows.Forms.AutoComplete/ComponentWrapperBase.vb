Option Compare Text
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.InteropServices

''' <summary>
''' Provides a base implementation of the <see cref="IComponentWrapper"/> interface.
''' </summary>
Public MustInherit Class ComponentWrapperBase
    Implements IComponentWrapper

    ''' <summary>
    ''' Initializes a new instance of the <see cref="ComponentWrapperBase" /> class.
    ''' </summary>
    ''' <param name="component">The <see cref="IComponent" /> instance to wrap.</param>
    ''' <exception cref="ArgumentNullException">
    ''' <paramref name="component" /> is a null reference (<c>Nothing</c> in Visual Basic).
    ''' </exception>
    Protected Sub New(ByVal component As IComponent)
        ' Rejecting Nothing here means Component is set from construction until TearDown clears
        ' it.
        If component Is Nothing Then Throw New ArgumentNullException("component")
        Me._Component = component
    End Sub

    ''' <summary>
    ''' See <see cref="IComponentWrapper.Initialize" />.
    ''' </summary>
    ''' <param name="manager">See <see cref="IComponentWrapper.Initialize" />.</param>
    Protected Overridable Sub OnInitialize(ByVal manager As IComponentManager)
        ' _Manager is WithEvents, so this assignment hooks the new manager's Disposed event and
        ' unhooks any previous manager's. Overrides should call the base so Manager is set.
        Me._Manager = manager
    End Sub
    ''' <summary>
    ''' Implemented privately, so Initialize is reachable only through IComponentWrapper. Subclasses
    ''' extend it by overriding OnInitialize.
    ''' </summary>
    Private Sub IComponentWrapper_Initialize(ByVal manager As IComponentManager) Implements IComponentWrapper.Initialize
        OnInitialize(manager)
    End Sub

    Protected Overridable Sub OnComponentValidated(ByVal e As EventArgs)
        RaiseEvent ComponentValidated(Me, e)
    End Sub
    Public Event ComponentValidated As EventHandler Implements IComponentWrapper.ComponentValidated

    Protected Overridable Sub OnComponentDisposed(ByVal e As EventArgs)
        ' TearDown runs before the event is raised, so ComponentDisposed handlers see Component
        ' and Manager as Nothing.
        TearDown()
        RaiseEvent ComponentDisposed(Me, e)
    End Sub
    Public Event ComponentDisposed As EventHandler Implements IComponentWrapper.ComponentDisposed

    Protected Overridable Sub OnComponentHandleCreated(ByVal e As EventArgs)
        RaiseEvent ComponentEditControlHandleCreated(Me, e)
    End Sub

#Region "IComponentWrapper Implementation"
    ''' <summary>
    ''' See <see cref="IComponentWrapper.Component" />.
    ''' </summary>
    Public ReadOnly Property Component() As IComponent Implements IComponentWrapper.Component
        Get
            Return Me._Component
        End Get
    End Property
    ''' <summary>
    ''' WithEvents wires _Component_Disposed when this field is assigned and unwires it when
    ''' TearDown sets it to Nothing.
    ''' </summary>
    Private WithEvents _Component As IComponent
    Public Function GetEditControlHandle() As IntPtr Implements IComponentWrapper.GetEditControlHandle
        Return GetEditControlHandleImpl()
    End Function
    Protected MustOverride Function GetEditControlHandleImpl() As IntPtr
    Public Function GetEditControlText() As String Implements IComponentWrapper.GetEditControlText
        Return GetEditControlTextImpl()
    End Function
    Protected MustOverride Function GetEditControlTextImpl() As String
    ''' <summary>
    ''' Private, so this event is raised only through OnComponentHandleCreated.
    ''' </summary>
    Private Event ComponentEditControlHandleCreated As EventHandler Implements IComponentWrapper.EditControlHandleCreated
#End Region

#Region "Wrapping Related"
    ''' <summary>
    ''' Gets the <see cref="IComponentManager" /> to which this wrapper has currently been
    ''' registered. The property value is a null reference (<c>Nothing</c> in Visual Basic)
    ''' if the wrapper is not registered.
    ''' </summary>
    Protected ReadOnly Property Manager() As IComponentManager
        Get
            Return Me._Manager
        End Get
    End Property
    Private WithEvents _Manager As IComponentManager
    ''' <summary>
    ''' Clearing both WithEvents fields detaches their Disposed handlers. Afterwards Component and
    ''' Manager return Nothing, so overrides must remove their own handlers before calling this
    ''' base.
    ''' </summary>
    Protected Overridable Sub TearDown()
        Me._Manager = Nothing
        Me._Component = Nothing
    End Sub
    ''' <summary>
    ''' Manager disposal tears the wrapper down but does not raise ComponentDisposed.
    ''' </summary>
    Protected Overridable Sub OnManagerDisposed(ByVal e As EventArgs)
        TearDown()
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Handles the <see cref="E:System.ComponentModel.Component.Disposed" /> event.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">
    ''' An <see cref="EventArgs" /> that contains no event data.
    ''' </param>
    Private Sub _Component_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles _Component.Disposed
        If Common.Switch.TraceVerbose Then
            Trace.WriteLine(Me.GetType.FullName & "._Component_Disposed", "AutoComplete")
        End If
        OnComponentDisposed(e)
    End Sub
    Private Sub _Manager_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles _Manager.Disposed
        If Common.Switch.TraceVerbose Then
            Trace.WriteLine(Me.GetType.FullName & "._Manager_Disposed", "AutoComplete")
        End If
        OnManagerDisposed(e)
    End Sub
#End Region
End Class
