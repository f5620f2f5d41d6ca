Imports System.ComponentModel

''' <summary>
''' The manager service is responsible for actually managing all the desired details of
''' the auto complete, with the exception of the source of the text.
'''
''' One instance of this is needed for each Form. It is accepting IComponents. Components
''' will be wrapped for accessing their edit control.
''' 
''' This interface enables an independent code section to query the manager service
''' </summary>
''' <remarks>
''' To access the service from a system target, one needs to get the
''' System.ComponentModel.Design.IDesignerHost from the System.ComponentModel.ISite:
''' 
''' <example>
'''     Dim svc as IFormManagerService
'''     svc = CType(site.GetService(GetType(IFormManagerService)), IFormManagerService)
''' </example>
''' 
''' or first get the designer host from the site:
''' 
''' <example>
'''     Dim dh as IDesignerHost
'''     Dim svc as IFormManagerService
'''
'''     dh = site.GetService(GetType(IDesignerHost))
'''     
'''     svc = CType(dh.GetService(GetType(IFormManagerService)), IFormManagerService)
''' </example>
''' <para>
''' The IDesignHost is a service provided by the VS IDE. It will be available from a site,
''' generally as fetched from another service such as a component provided or query for
''' the current document (which implements IDesignHost), or query the component that the
''' site is serving.
''' </para>
''' </remarks>
<EditorBrowsable(EditorBrowsableState.Never)>
Public Interface IFormManagerService

    ''' <summary>
    ''' Looks up the manager of a component.
    ''' </summary>
    ''' <param name="component">the component whose manager is desired.</param>
    ''' <returns>the manager if the component is known. Nothing otherwise</returns>
    Function LookupComponentManager(component As Object) As IComponentManager

    ''' <summary>
    ''' Get an array of managers that contain components that implement an IStringSource
    ''' of the serviceComponentType
    ''' </summary>
    ''' <param name="stringSourceType">the type the IStringSource string source compoennt can assume</param>
    ''' <returns>a array of IComponentManagers, often empty</returns>
    Function GetComponentManagersWithStringSourceType(stringSourceType As Type) As IComponentManager()

    ''' Exposed from the Host
    ReadOnly Property DesignMode As Boolean

    ''' Exposed from the Host
    Property SuppressModalUI() As Boolean

    ''' Exposed from the Host
    ''' <param name="command">Designer command name</param>
    ''' <param name="params">An implementation-specific object describing command.</param>
    Function Execute(command As String, params As Object) As Object

    ''' <summary>
    ''' Unlike DesignMode, SuppressModalUI and Execute, this flag is not described as exposed
    ''' from the Host, and it is read-only, so only the implementing service sets it. Consumers
    ''' can test it before relying on lookups such as LookupComponentManager, which returns
    ''' Nothing for a component the service does not yet know, and
    ''' GetComponentManagersWithStringSourceType, whose result may be empty.
    ''' </summary>
    ReadOnly Property EndInitCalled As Boolean
End Interface
