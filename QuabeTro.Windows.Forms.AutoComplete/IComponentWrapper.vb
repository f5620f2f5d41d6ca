Imports System.ComponentModel

''' <summary>
''' A class implementing this interface is used to wrap a specific component type. The
''' goal is to have a unique IComponentWrapper implementation for each component type that
''' 1) exposes the System.Windows.Forms.Control that is used to edit text and
''' 2) knows how to provide the text from that Control.
''' </summary>
''' <remarks>
''' This is referred to as an Adapter or Proxy in other architectures
''' </remarks>
<EditorBrowsable(EditorBrowsableState.Advanced)>
Public Interface IComponentWrapper
    ''' <summary>
    ''' Raised after the component has been validated
    ''' </summary>
    Event ComponentValidated As EventHandler
    ''' <summary>
    ''' Raised after the handle to the edit control has been created
    ''' </summary>
    Event EditControlHandleCreated As EventHandler
    ''' <summary>
    ''' Raised after the component has been disposed
    ''' </summary>
    Event ComponentDisposed As EventHandler

    ''' <summary>
    ''' Your constructor may optionally accept the component you wrap. If it does not accept
    ''' this component, it will be provided when constructed via IComponentWrapperFactory.
    ''' 
    ''' Here you will initialize the wrapper by extracting the edit control and any other
    ''' data you need to provide text. The manager parameter allows you to resolve other
    ''' services that you may wish to use to make the wrapper more intelligent.
    ''' </summary>
    ''' <param name="manager">a non-null manager</param>
    Sub Initialize(manager As IComponentManager)

    ''' <summary>
    ''' The component
    ''' </summary>
    ReadOnly Property Component As IComponent

    ''' <summary>
    ''' Get the edit control's handle. This method will only be called when the Handle has
    ''' been created if the edit control also implements IContainsSystemEditControl.
    ''' Otherwise, it will always be called.
    ''' </summary>
    ''' <returns>The edit control's handle</returns>
    Function GetEditControlHandle() As IntPtr

    ''' <summary>
    ''' Get the edit control's text. This method will only be called when the Handle has
    ''' been created if the edit control also implements IControlText. Otherwise, it will
    ''' always be called.
    ''' </summary>
    ''' <returns>The edit control's text</returns>
    Function GetEditControlText() As String
End Interface

''' <summary>
''' Chooses and builds the IComponentWrapper for one component type. Call CanWrapComponent first
''' and call WrapComponent only when it returned true, because WrapComponent is expected to
''' throw for a component it cannot wrap rather than return Nothing. The same designMode value
''' should go to both calls, since a factory may accept a component at design time and refuse it
''' at run time, or the other way round. A wrapper whose constructor does not take the component
''' receives it through this factory.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)>
Public Interface IComponentWrapperFactory
    ''' <summary>
    ''' Determine if this factory can wrap the component
    ''' </summary>
    ''' <returns>true if the component can be wrapped</returns>
    Function CanWrapComponent(component As IComponent, designMode As Boolean) As Boolean

    ''' <summary>
    ''' Wrap the component. If the component is unwrappable, an exception should be thrown.
    ''' </summary>
    ''' <returns>an IComponentWrapper</returns>
    Function WrapComponent(component As IComponent, designMode As Boolean) As IComponentWrapper

End Interface
