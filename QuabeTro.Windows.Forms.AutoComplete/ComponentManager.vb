' Connects one wrapped component to a native autocomplete object and the string list it draws
' from, creating, rebuilding and releasing them as the component and its owner change state. A
' shared, ordered list of wrapper factories decides which components can be handled: Create asks
' the first factory that accepts the component to wrap it and builds a manager around the wrapper.
' The manager listens to the wrapper's disposed, edit-handle-created and validated events. At run
' time after the owner's EndInit it sets the object up through
' EnsureAutoCompleteObjectInitialized, and Dispose unhooks the events and releases the native
' objects.
Imports System
Imports System.ComponentModel
Imports System.Collections
Imports System.Configuration

Partial Friend NotInheritable Class ComponentManager
  Implements IComponentManager, IDisposable

  ' Event that is raised when the object is disposed.
  Public Event Disposed As EventHandler Implements IComponentManager.Disposed


#Region "Static Member Variables"

  ''' <summary>
  ''' Lookup returns the first factory that accepts a component, and registration inserts at index
  ''' 0, so the most recently registered factory is asked first. After the shared constructor the
  ''' order is: custom factories, the last one read first, then TextBox, ComboBox,
  ''' DataGridTextBoxColumn, TreeView and ListView.
  ''' </summary>
  Private Shared _ComponentWrapperFactories As New ArrayList

#End Region

#Region "Static Ctor"

  ''' <summary>
  ''' Runs once, before the type is first used. Built-in factories go in first so the custom ones
  ''' registered afterwards land in front of them and take precedence.
  ''' </summary>
  Shared Sub New()
    ' Register built in wrappers:
    RegisterComponentWrapperFactory(New ListViewWrapper.Factory)
    RegisterComponentWrapperFactory(New TreeViewWrapper.Factory)
    RegisterComponentWrapperFactory(New DataGridTextBoxColumnWrapper.Factory)
    RegisterComponentWrapperFactory(New ComboBoxWrapper.ComboBoxWrapperFactory)
    RegisterComponentWrapperFactory(New TextBoxWrapper.TextBoxWrapperFactory)

    ' Custom wrappeers should be checked before built in wrappers in case a 
    ' derived version needs to be wrapped, thay's why they are registered last:
    RegisterCustomComponentWrapperFactories()
  End Sub

#End Region

  ''' <summary>
  ''' Nothing and factories already in the list are rejected. Contains compares with Equals, which
  ''' is reference equality unless the factory overrides it.
  ''' </summary>
  Friend Shared Sub RegisterComponentWrapperFactory(ByVal wrapper As IComponentWrapperFactory)
    If wrapper Is Nothing Then
      Throw New ArgumentNullException("wrapper")
    End If
    If _ComponentWrapperFactories.Contains(wrapper) Then
      Throw New ArgumentException(Res.GetString("Err_WrapperFactoryAlreadyRegistered"))
    End If
    _ComponentWrapperFactories.Insert(0, wrapper)
  End Sub

  ''' <summary>
  ''' Returns False for Nothing instead of searching.
  ''' </summary>
  Friend Shared Function IsComponentWrapperFactoryRegistered(ByVal factory As IComponentWrapperFactory) As Boolean
    If Not factory Is Nothing Then
      Return _ComponentWrapperFactories.Contains(factory)
    Else
      Return False
    End If
  End Function


  ' <summary>
  ' Registers the custom factories from the application configuration file.
  ' See Remarks section on processing.
  ' </summary>
  ' Remarks
  ' <p>
  ' Custom factories should be registered in the application's configuration file. The factories are read
  ' from the 'AutoCompleteComponentWrapperFactories' appSetting (key). The setting is expected to contain
  ' a semi-colon separated list of fully qualified factory types, using the AssemblyQualifiedName(?) using
  ' format 'type, asmbly' e.g.:
  ' </p>
  ' <code>
  ' 	&lt;add key="AutoCompleteComponentWrapperFactories" value="QuabeTro.Windows.Forms.AutoComplete.TextBoxWrapper.TextBoxWrapperFactory, QuabeTro.Windows.Forms.AutoComplete"/&gt;
  ' </code>
  Private Shared Sub RegisterCustomComponentWrapperFactories()
    Try
      ' Reads the same key that Common.ComponentWrapperFactoriessAppSettingsKey names. AppSettings
      ' gives Nothing when the key is absent, which leads to the no-custom-factories branch.
      Dim factoriesSetting As String = ConfigurationSettings.AppSettings("AutoCompleteComponentWrapperFactories")
      If factoriesSetting Is Nothing Then
        If Common.Switch.TraceVerbose Then
          Trace.WriteLine(String.Format("{0}.{1}: no custom factories.", GetType(ComponentManager).Name, "RegisterCustomComponentWrapperFactories"), "AutoComplete")
        End If
      Else
        ' For example "A.F, AsmA; -B.F ;" splits into "A.F, AsmA", " -B.F " and "". After Trim,
        ' "-B.F" starts with a dash and the empty entry has length 0, so only A.F is loaded.
        Dim factories As String() = factoriesSetting.Split(";"c)
        Dim factory As String
        For Each factory In factories
          ' Each entry gets its own Try so one bad entry does not stop the ones after it.
          Try
            factory = factory.Trim()
            If Common.Switch.TraceVerbose Then
              Trace.WriteLine(String.Format("{0}.{1}: processing factory type '{2}'.", GetType(ComponentManager).Name, "RegisterCustomComponentWrapperFactories", factory), "AutoComplete")
            End If
            If factory.Length > 0 AndAlso Not factory.StartsWith("-") Then
              RegisterComponentWrapperFactoryByTypeName(factory)
            End If
          Catch exc As Exception
            If Common.Switch.TraceError Then
              Trace.WriteLine(exc.ToString(), "AutoComplete")
            End If
          End Try
        Next
      End If
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
    End Try
  End Sub

  Private Shared Function RegisterComponentWrapperFactoryByTypeName(ByVal factoryTypeName As String) As Boolean
    Try
      ' Splits at the first comma: "Ns.MyFactory, MyAsm" gives type "Ns.MyFactory" and assembly
      ' "MyAsm". CreateInstance returns an ObjectHandle, Unwrap yields the instance, and the type
      ' needs a public parameterless constructor. A comma at index 0 falls through to the
      ' no-assembly branch.
      Dim comma As Integer = factoryTypeName.IndexOf(","c)
      Dim factoryType As Type
      Dim factory As Object
      If comma > 0 Then
        Dim typeName As String = factoryTypeName.Substring(0, comma).Trim()
        Dim asmbly As String = factoryTypeName.Substring(comma + 1).Trim()
        factory = Activator.CreateInstance(asmbly, typeName).Unwrap()
      Else
        ' Without an assembly part, GetType throws if the type is missing and ignores case. Only
        ' the calling assembly and mscorlib are searched.
        factoryType = System.Type.GetType(factoryTypeName, True, True)
        Dim constructor As Reflection.ConstructorInfo = factoryType.GetConstructor(Type.EmptyTypes)
        If constructor Is Nothing Then
          Throw New ConfigurationException(Res.GetString("Err_NoWrapperFactoryConstructorFound", factoryTypeName))
        End If
        factory = constructor.Invoke(New Object() {})
      End If

      ' A created object that does not implement IComponentWrapperFactory becomes a
      ' ConfigurationException, which the Catch below turns into a traced False.
      If Not factory Is Nothing AndAlso TypeOf factory Is IComponentWrapperFactory Then
        RegisterComponentWrapperFactory(DirectCast(factory, IComponentWrapperFactory))
      Else
        Throw New ConfigurationException(Res.GetString("Err_WrapperFactoryItfRequired", factoryTypeName, GetType(IComponentWrapperFactory).FullName))
      End If

      Return True
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Linear scan in list order. The first factory whose CanWrapComponent returns True wins, and
  ''' Nothing means no factory accepts the component.
  ''' </summary>
  Friend Shared Function LookupComponentWrapperFactory(ByVal component As IComponent, ByVal designMode As Boolean) As IComponentWrapperFactory
    Dim factory As IComponentWrapperFactory
    For Each factory In _ComponentWrapperFactories
      If factory.CanWrapComponent(component, designMode) Then
        Return factory
      End If
    Next
    Return Nothing
  End Function

  Friend Shared Function Create(ByVal owner As FormManager, ByVal component As IComponent, ByVal stringSource As Object, ByVal [namespace] As String, ByVal options As AutoCompleteOptions, ByVal enabled As Boolean) As IComponentManager
    If owner Is Nothing Then
      Throw New ArgumentNullException("owner")
    ElseIf component Is Nothing Then
      Throw New ArgumentNullException("component")
    End If

    ' The owner's design mode is passed on, so a factory can accept or refuse a component
    ' differently in the designer.
    Dim factory As IComponentWrapperFactory = LookupComponentWrapperFactory(component, owner.DesignMode)

    ' An unsupported component is tolerated quietly at design time and before the owner's EndInit.
    ' At run time after EndInit it is an error.
    If factory Is Nothing Then
      If Not owner.DesignMode AndAlso owner.EndInitCalled Then
        Throw New ArgumentException(Res.GetString("Err_NoComponentWrapperFactory", component.GetType().FullName))
      End If
      Return Nothing
    Else
      Dim wrapper As IComponentWrapper = factory.WrapComponent(component, owner.DesignMode)
      ' A factory that accepted the component must also produce a wrapper; returning Nothing here
      ' is reported as an invalid operation.
      If wrapper Is Nothing Then
        Throw New InvalidOperationException(Res.GetString("Err_ComponentWrapperFactoryReturnedNull", factory.GetType().FullName, component.GetType().FullName))
      End If
      Return New ComponentManager(owner, wrapper, stringSource, [namespace], options, enabled)
    End If
  End Function

  ''' <summary>
  ''' stringSource must not be Nothing. The StringSource setter keeps that rule by storing the
  ''' EmptyStringSource marker in place of Nothing.
  ''' </summary>
  Private Sub New(ByVal owner As FormManager, ByVal wrapper As IComponentWrapper, ByVal stringSource As Object, ByVal [namespace] As String, ByVal options As AutoCompleteOptions, ByVal enabled As Boolean)
    If wrapper Is Nothing Then
      Throw New ArgumentNullException("wrapper")
    ElseIf stringSource Is Nothing Then
      Throw New ArgumentNullException("stringSource")
    End If
    _Owner = owner
    _Wrapper = wrapper
    ' Handlers are attached before Initialize, so any event the wrapper raises while initializing
    ' already reaches this manager.
    AddHandler _Wrapper.ComponentDisposed, AddressOf Me.OnWrappedComponentDisposed
    AddHandler _Wrapper.EditControlHandleCreated, AddressOf Me.OnWrappedEditControlHandleRecreated
    AddHandler _Wrapper.ComponentValidated, AddressOf Me.OnWrappedComponentValidated
    _StringSource = stringSource
    _Namespace = [namespace]
    ' A Nothing namespace is stored as "", the same rule SetNamespace applies.
    If _Namespace Is Nothing Then
      _Namespace = ""
    End If
    _Options = options
    _Enabled = enabled

    ' Initialize is the last step, when every field is already set.
    _Wrapper.Initialize(Me)
  End Sub

#Region "Fields"

  Private _Owner As FormManager
  Private _Wrapper As IComponentWrapper

  Private _StringSource As Object
  Private _Namespace As String
  Private _Options As AutoCompleteOptions
  Private _Enabled As Boolean
  ''' <summary>
  ''' _AutoCompleteObject is the native autocomplete object. _AutoCompleteList is the list given to
  ''' it, either from ISystemStringSource.CreateList or a StringSourceACListAdapter.
  ''' _AutoCompleteObjectInitalized is cleared by ReleaseAutoComplete.
  ''' </summary>
  Private _AutoCompleteObject As QuabeTro.Windows.Forms.AutoComplete.Interop.AutoCompleteClass
  Private _AutoCompleteList As Object
  Private _AutoCompleteObjectInitalized As Boolean
  Private _InitializingAutoCompleteObject As Boolean
  Private _IsDisposed, _ComponentDisposed As Boolean


#End Region


  ''' <summary>
  ''' A repeated call returns early, although the trace line is written each time. The Finally block
  ''' marks the manager disposed, raises Disposed and suppresses finalization even if a release step
  ''' throws.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    If Common.Switch.TraceVerbose Then
      Trace.WriteLine(GetType(ComponentManager).FullName & ".Dispose", "AutoComplete")
    End If
    If _IsDisposed Then
      Return
    End If
    Try
      ' Events are unhooked first, so a handle or dispose event raised while the COM objects are
      ' released no longer reaches this manager.
      DisposeManagedResources()
      DisposeUnmanagedResources()
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
    Finally
      _IsDisposed = True
      RaiseDisposedEvent()
      GC.SuppressFinalize(Me)
    End Try
  End Sub

  Private Sub RaiseDisposedEvent()
    Try
      ' Subscriber exceptions are traced and not rethrown, so Dispose still finishes.
      RaiseEvent Disposed(Me, EventArgs.Empty)
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Guards the setters and ReleaseAutoComplete once Dispose has finished.
  ''' </summary>
  Protected Sub CheckDisposed()
    If _IsDisposed Then
      Throw New ObjectDisposedException(GetType(ComponentManager).FullName)
    End If
  End Sub

  Protected Sub DisposeManagedResources()
    RemoveHandler _Wrapper.ComponentDisposed, AddressOf Me.OnWrappedComponentDisposed
    RemoveHandler _Wrapper.EditControlHandleCreated, AddressOf Me.OnWrappedEditControlHandleRecreated
    RemoveHandler _Wrapper.ComponentValidated, AddressOf Me.OnWrappedComponentValidated
  End Sub

  Protected Sub DisposeUnmanagedResources()
    ' ReleaseAutoComplete calls CheckDisposed, which passes here because _IsDisposed is set only
    ' in Dispose's Finally, after this runs.
    ReleaseAutoComplete()
  End Sub

#Region " Implements System.ComponentModel.ISupportInitialize "

  Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    ' Nothing, no support for initiialization
  End Sub

  ''' <summary>
  ''' At design time EnsureAutoCompleteObjectInitializedRuntimeOnly returns False at once, so
  ''' EndInit only builds the object at run time.
  ''' </summary>
  Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    EnsureAutoCompleteObjectInitializedRuntimeOnly()
    ' -- Owner is responsible for calling us and not the wrapper because the StringSource
    ' is set by a method that is called after the wrapper's EndInit
  End Sub

#End Region

#Region " Implements IComponentManager "

  Private ReadOnly Property Component() As System.ComponentModel.IComponent Implements IComponentManager.Component
    Get
      Return _Wrapper.Component
    End Get
  End Property

  Private Property StringSource() As Object Implements IComponentManager.StringSource

    Get
      ' Hides the marker, so callers see Nothing when no source was set. TypeOf checks on this
      ' property therefore fail for the marker.
      If _StringSource Is EmptyStringSource.Instance Then
        Return Nothing
      End If
      Return _StringSource
    End Get

    Set(ByVal value As Object)
      CheckDisposed()
      ' Stores the marker for Nothing so _StringSource is never Nothing.
      If value Is Nothing Then value = EmptyStringSource.Instance

      ' Before EndInit or in the designer the value is only stored. A RegistryStringSource that
      ' was assigned is then replaced by a new one built from the current namespace.
      If DesignTime OrElse Not _Owner.EndInitCalled Then
        ' Don't update the list at design time, but update the string source for the registry based string source.
        _StringSource = value
        RecreateRegistryStringSource()
      Else
        ' At run time, update a custom string source already assigned to the auto complete
        ' or release and re-initialize.
        If _AutoCompleteObjectInitalized Then
          If Not TypeOf _AutoCompleteList Is StringSourceACListAdapter Then
            Throw New InvalidOperationException(Res.GetString("Err_NoRTCustomStringSource"))
          ElseIf Not TypeOf _StringSource Is IStringSource Then
            Throw New InvalidCastException(Res.GetString("Err_NoRTIStringSource"))
          ElseIf Not TypeOf value Is IStringSource Then
            Throw New InvalidCastException(Res.GetString("Err_NoRTIStringSource"))
          Else
            ' record the new source and reset the list
            _StringSource = value
            CType(_AutoCompleteList, StringSourceACListAdapter).Reset(CType(_StringSource, IStringSource))
          End If
        Else
          ' Not yet initialized: any old list is dropped so that
          ' EnsureAutoCompleteObjectInitialized builds a new one from the new source.
          ReleaseAutoCompleteList()
          _StringSource = value
          EnsureAutoCompleteObjectInitialized()
        End If
      End If
    End Set

  End Property

  Private Property [Namespace]() As String Implements IComponentManager.Namespace
    Get
      Return _Namespace
    End Get

    Set(ByVal value As String)
      CheckDisposed()
      ' Blocked only when the object is running at run time. For example, at design time with a
      ' registry source, setting "Orders" replaces the source with New
      ' RegistryStringSource("Orders").
      If Runtime AndAlso _AutoCompleteObjectInitalized Then
        Throw New InvalidOperationException("Namespace cannot be set at runtime. Set the StringSource instead.")
      Else
        SetNamespace(value)
        RecreateRegistryStringSource()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Applies only the Nothing-to-"" rule; unlike the property setter it neither checks run-time
  ''' state nor rebuilds a registry source.
  ''' </summary>
  Friend Sub SetNamespace(ByVal value As String)
    If value Is Nothing Then
      value = ""
    End If
    _Namespace = value
  End Sub

  Private Property Options() As AutoCompleteOptions Implements IComponentManager.Options
    Get
      Return _Options
    End Get
    Set(ByVal value As AutoCompleteOptions)
      CheckDisposed()
      ' An unchanged value returns early, so no native call is made.
      If value = _Options Then Return
      _Options = value
      ' After EndInit at run time, this creates and initializes the object on demand before the
      ' options are pushed to it. Otherwise the value is only stored.
      If _Owner.EndInitCalled AndAlso EnsureAutoCompleteObjectInitializedRuntimeOnly() Then
        _AutoCompleteObject.SetOptions(_Options)
      End If
    End Set
  End Property

  Private Property Enabled() As Boolean Implements IComponentManager.Enabled
    Get
      Return _Enabled
    End Get
    Set(ByVal value As Boolean)
      CheckDisposed()
      If _Enabled = value Then
        Return
      End If
      _Enabled = value
      If _Owner.EndInitCalled AndAlso EnsureAutoCompleteObjectInitializedRuntimeOnly() Then
        ' Convert.ToInt32 maps True to 1 and False to 0 for the native call.
        _AutoCompleteObject.Enable(Convert.ToInt32(_Enabled))
      End If
    End Set
  End Property

  Private Sub ReleaseAutoComplete() Implements IComponentManager.ReleaseAutoComplete
    CheckDisposed()
    ReleaseAutoCompleteObject()
    ReleaseAutoCompleteList()
    ' Clearing the flag makes the next EnsureAutoCompleteObjectInitialized rebuild both object and
    ' list.
    _AutoCompleteObjectInitalized = False
  End Sub

  Private Sub UpdateStringSource() Implements IComponentManager.UpdateStringSource
    CheckDisposed()
    If Common.Switch.TraceVerbose Then
      Trace.WriteLine(GetType(ComponentManager).Name & ".UpdateStringSource: Entry", "AutoComplete")
    End If
    ' The getter returns Nothing for the EmptyStringSource marker, so an unset source also returns
    ' here.
    If DesignTime OrElse Not TypeOf StringSource Is IStringSource Then Return
    Dim newText As String = GetControlText(_Wrapper)

    If Common.Switch.TraceVerbose Then
      Trace.WriteLine(GetType(ComponentManager).Name & ".UpdateStringSource: Calling IStringSource with '" & newText & "'.", "AutoComplete")
    End If

    Try
      Dim stringSource As IStringSource = DirectCast(Me.StringSource, IStringSource)
      ' The text is added and saved at once; a failure is traced and rethrown to the caller.
      stringSource.AddString(newText)
      stringSource.Save()
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
      Throw exc
    End Try
  End Sub

#End Region

#Region " Private methods "


  ''' <summary>
  ''' True only for an IComponent that some registered factory accepts in the given mode.
  ''' </summary>
  Friend Shared Function CanExtend(ByVal extendee As Object, ByVal designMode As Boolean) As Boolean
    If Not TypeOf extendee Is IComponent Then
      Return False
    Else
      Return Not LookupComponentWrapperFactory(DirectCast(extendee, IComponent), designMode) Is Nothing
    End If
  End Function

#Region " Component helpers "

  Private ReadOnly Property Runtime() As Boolean
    Get
      Return Not _Owner.DesignMode
    End Get
  End Property

  Private ReadOnly Property DesignTime() As Boolean
    Get
      Return _Owner.DesignMode
    End Get
  End Property

  Private Sub RecreateRegistryStringSource()
    ' Only a registry-backed source is rebuilt, keyed by the current _Namespace; any other source
    ' is left as it is.
    If TypeOf _StringSource Is RegistryStringSource Then
      _StringSource = New RegistryStringSource(_Namespace)
    End If
  End Sub

  Private Shared Function GetControlText(ByVal wrapper As IComponentWrapper) As String
    ' Wrappers that implement IControlText supply the text; for the others the edit control's own
    ' text is read.
    If TypeOf wrapper Is IControlText Then
      ' For controls like comboboxes that implement a proper text property.
      Return CType(wrapper, IControlText).Text
    Else
      ' Controls like a textbox return the "real" text which applies to intellisense.
      Return wrapper.GetEditControlText()
    End If
  End Function

#End Region

#Region " Initialization helpers "

  Private Function EnsureAutoCompleteObjectCreated() As Boolean
    ' Short-circuits: CreateAutoCompleteObject runs only while no object exists.
    Return Not _AutoCompleteObject Is Nothing OrElse CreateAutoCompleteObject()
  End Function

  Private Function EnsureAutoCompleteObjectInitializedRuntimeOnly() As Boolean
    ' Ensures that if at run-time the object is initialized (used by external interfaces)
    Return Runtime AndAlso EnsureAutoCompleteObjectInitialized()
  End Function

  Private Function EnsureAutoCompleteObjectInitialized() As Boolean
    If _AutoCompleteObjectInitalized Then
      Return True
    End If
    ' Looked up with designMode False, so a component that a factory accepts only in the designer
    ' gets no native object.
    Dim factory As IComponentWrapperFactory = LookupComponentWrapperFactory(_Wrapper.Component, False)
    If factory Is Nothing Then
      Return False
    End If

    If Not EnsureAutoCompleteObjectCreated() Then
      Return False
    End If

    ' An existing list is reused, so a list built earlier survives until it is released.
    If _AutoCompleteList Is Nothing Then
      If Not CreateAutoCompleteList() Then
        Return False
      End If
    End If

    Return InitializeAutoCompleteObject()
  End Function


  Private Function CreateAutoCompleteObject() As Boolean
    Try
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).FullName & ".CreateAutoCompleteObject: Entry", "AutoComplete")
      End If
      ' Creating the interop class creates the COM object; any failure is traced and reported as
      ' False.
      _AutoCompleteObject = New QuabeTro.Windows.Forms.AutoComplete.Interop.AutoCompleteClass
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).FullName & ".CreateAutoCompleteObject: Object created", "AutoComplete")
      End If
      Return Not _AutoCompleteObject Is Nothing
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
      Return False
    End Try
  End Function

  Private Function CreateAutoCompleteList() As Boolean
    Try
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).FullName & ".CreateAutoCompleteList: Entry", "AutoComplete")
      End If
      ' ISystemStringSource is checked first, so a source that implements both interfaces supplies
      ' its own list. Any other type only produces a trace, leaving the list Nothing and the
      ' result False.
      If TypeOf StringSource Is ISystemStringSource Then
        ' For easy integration with existing IStringSource implementations check the system string source first:
        _AutoCompleteList = CType(StringSource, ISystemStringSource).CreateList()

      ElseIf TypeOf StringSource Is IStringSource Then
        ' Load runs before the adapter is built, so the adapter starts from the stored strings.
        CType(StringSource, IStringSource).Load()
        _AutoCompleteList = New StringSourceACListAdapter(CType(StringSource, IStringSource))

      ElseIf Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).Name & ".CreateAutoCompleteList: Unsupported string source " & StringSource.GetType().FullName, "AutoComplete")
      End If
      If _AutoCompleteList Is Nothing Then
        Return False
      End If
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(String.Format("{0}.CreateAutoCompleteList: '{1}' created.", GetType(ComponentManager).FullName, _AutoCompleteList.GetType().FullName), "AutoComplete")
        If TypeOf StringSource Is RegistryStringSource Then
          Trace.WriteLine(CType(StringSource, RegistryStringSource).ToTraceString(), "AutoComplete")
        End If
      End If
      Return True
    Catch e As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(e.ToString(), "AutoComplete")
      End If
      Return False
    End Try
  End Function

  Private Sub ReleaseAutoCompleteObject()
    ' ReleaseComObject is called only for true COM objects; a managed list such as the adapter is
    ' simply dropped. The field is cleared either way so a later Ensure call recreates it.
    If Not _AutoCompleteObject Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(_AutoCompleteObject) Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(_AutoCompleteObject)
    End If
    _AutoCompleteObject = Nothing
  End Sub

  Private Sub ReleaseAutoCompleteList()
    If Not _AutoCompleteList Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(_AutoCompleteList) Then
      System.Runtime.InteropServices.Marshal.ReleaseComObject(_AutoCompleteList)
    End If
    _AutoCompleteList = Nothing
  End Sub

#End Region

#Region " Component event handlers "

  Private Sub OnWrappedComponentDisposed(ByVal sender As Object, ByVal e As EventArgs)
    Try
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).FullName & ".OnWrappedComponentDisposed", "AutoComplete")
      End If
      ' Disposing the manager here releases the native objects together with the component.
      Dispose()
      _ComponentDisposed = True
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
    End Try

  End Sub

  Private Sub OnWrappedComponentValidated(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' Saves the text only at run time and only when the owner's AutoSaveStrings is set. The
      ' error that UpdateStringSource rethrows is traced and swallowed here.
      If Runtime AndAlso _Owner.AutoSaveStrings Then
        UpdateStringSource()
      End If
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
    End Try
  End Sub

  Private Sub OnWrappedEditControlHandleRecreated(ByVal sender As Object, ByVal e As EventArgs)
    Try
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).Name & ".OnWrappedEditControlHandleRecreated: Entry", "AutoComplete")
      End If

      ' If we are in runtime and the auto complete object is initialized the we want to re-create the contained AC object.

      If DesignTime OrElse _InitializingAutoCompleteObject Then
        Return
      End If
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).Name & ".OnWrappedEditControlHandleRecreated: Recreating AC support", "AutoComplete")
      End If
      ReleaseAutoComplete()
      EnsureAutoCompleteObjectInitialized()
      If Common.Switch.TraceVerbose Then
        Trace.WriteLine(GetType(ComponentManager).Name & ".OnWrappedEditControlHandleRecreated: Exit success", "AutoComplete")
      End If
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
    End Try

  End Sub

#End Region


#End Region

  ' Private class used to signify if a StringSource was actually set or not:
  Private Class EmptyStringSource
    Implements IStringSource

    ''' <summary>
    ''' The private constructor leaves Instance as the only source of the marker, so identity checks
    ''' against it are reliable.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Created on first access and reused, so Is comparisons with the stored marker hold.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As IStringSource
      Get
        Static _Instance As EmptyStringSource
        If _Instance Is Nothing Then
          _Instance = New EmptyStringSource
        End If
        Return _Instance
      End Get
    End Property

    Public Sub AddString(ByVal s As String) Implements IStringSource.AddString
    End Sub
    ''' <summary>
    ''' Every member is empty: Count returns 0, Item returns Nothing, and AddString, Load,
    ''' RemoveString and Save do nothing.
    ''' </summary>
    Public ReadOnly Property Count() As Integer Implements IStringSource.Count
      Get
      End Get
    End Property
    Default Public ReadOnly Property Item(ByVal index As Integer) As String Implements IStringSource.Item
      Get
      End Get
    End Property
    Public Sub Load() Implements IStringSource.Load
    End Sub
    Public Sub RemoveString(ByVal s As String) Implements IStringSource.RemoveString
    End Sub
    Public Sub Save() Implements IStringSource.Save
    End Sub
  End Class

End Class
