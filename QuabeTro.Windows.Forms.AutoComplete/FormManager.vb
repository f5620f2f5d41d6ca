Option Compare Text

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Reflection
Imports QuabeTro.Windows.Forms.AutoComplete.Interop

' ** class FormManager -------------------------------------------------------------------
' * IExtenderProvider to which we add properties to Form components
' * Allows UI for easy setup of components
' *
<DesignerAttribute("QuabeTro.Windows.Forms.AutoComplete.Design.FormManagerDesigner, " & _
  "QuabeTro.Windows.Forms.AutoComplete.Design, Version=" & "1.0.8.0" & ", Culture=neutral, PublicKeyToken=351c1e2b8552ee8a"), _
  ToolboxItem(True), _
  ToolboxBitmap(GetType(FormManager), "FormManagerBitmap.bmp"), _
  ProvideProperty("Namespace", GetType(IComponent)), _
  ProvideProperty("Options", GetType(IComponent)), _
  ProvideProperty("StringSource", GetType(IComponent)), _
  ProvideProperty("Enabled", GetType(IComponent))> _
Public NotInheritable Class FormManager : Inherits Component : Implements IExtenderProvider, _
  ISupportInitialize, IFormManagerService

#Region " fields, const "

  ''' <summary>
  ''' Collection of component managers
  ''' </summary>
  Private _ComponentManagers As New Hashtable

  Private Const DefaultOptions As AutoCompleteOptions = AutoCompleteOptions.Default
  Private Const DefaultEnabled As Boolean = True

  ''' <summary>
  ''' Shared, so one cache spans every FormManager in the AppDomain.
  ''' </summary>
  Private Shared _Instances As New InstanceCache

  ''' <summary>
  ''' Specifies whether the Namespace property should be initialized to the
  ''' name of the component. Also used to synchronize access to the Namespace
  ''' property.
  ''' </summary>
  Private _EndInitCalled As Boolean

  ''' <summary>
  ''' Date and time of the last nag screen display
  ''' </summary>
  ''' <remarks></remarks>
  '''
  Private Shared _LastNagScreenDisplayTime As Date = Date.MinValue

  ''' <summary>
  ''' If the reminder was shown at minute 0, an instance created at minute 4 does nothing, and one
  ''' created at minute 5 arms a new timer.
  ''' </summary>
  Private Const MinutesBetweenNagScreenDisplay As Integer = 5

  ''' <summary>
  ''' Amount of time in milliseconds from the AutoComplete component constructor
  ''' call being invoked to the time the timer ticks. Timer ticking indicates that
  ''' all remaining initialization code (post the constructor call) has completed
  ''' and it is safe to display a Nag Screen.
  ''' </summary>
  ''' <remarks></remarks>
  '''
  Private Const MillisecondsAfterConstructorCall As Integer = 250
#End Region

#Region " properties, events "
  ''' <summary>
  ''' Default value of the AutoSaveStrings property.
  ''' </summary>
  ''' <remarks></remarks>
  ''' 
  Private Const DefaultAutoSaveStrings As Boolean = True
  Private _AutoSaveStrings As Boolean = DefaultAutoSaveStrings

  <Category("AutoComplete"), _
   DefaultValue(DefaultAutoSaveStrings), _
   Description("Gets or sets an indication whether the text of the supported " & _
    "component should be saved automatically to the associated string source " & _
    "in response to the Validated event.")> _
  Public Property AutoSaveStrings() As Boolean
    Get
      Return _AutoSaveStrings
    End Get
    Set(ByVal Value As Boolean)
      _AutoSaveStrings = Value
    End Set
  End Property
#End Region

#Region " methods: ctor, AutoComplete "
  ''' <summary>
  ''' Ctor: Extends the controls in the collection.
  ''' </summary>
  ''' <param name="container">Container of AutoComplete-enabled components.</param>
  ''' <remarks>Container parameter may be null. Hosts that automatically call
  ''' a Component's Ctor with a container need this overload.</remarks>
  ''' 
  Public Sub New()
    Me.New(Nothing)
  End Sub

  Public Sub New(ByVal container As IContainer)

    ' AutoComplete
    _Instances.Add(Me)

    ' Add to components collection, if any
    If Not container Is Nothing Then
      ' Adding to the container sites the component, and the container disposes it with the form.
      container.Add(Me)
    End If

    ' AutoComplete
    If Common.Switch.TraceVerbose Then
      Trace.WriteLine(Me.GetType().Name + "..ctor", "AutoComplete")
    End If

    If Common.Switch.TraceVerbose Then
      Trace.WriteLine("EVAL version", "AutoComplete")
    End If

    ' Eval version - check to see if we should display a nag (Eval) screen
    ' in a timer tick event. Doing this within this constructor causes Windows Forms
    ' designers to blow chunks because they get confused in to thinking that a
    ' modal dialog is being opened.
    CheckNagDialogDisplay()

  End Sub
#End Region

#Region " methods: nag screen "

  ''' <summary>
  ''' Checks whether the amount of time elapsed since the last nag screen display
  ''' exceeds MinutesBetweenNagScreenDisplay. If so, a timer is started whose tick
  ''' event requests the display of the modal Nag screen.
  ''' </summary>
  ''' <remarks>This method is safe to call within the AutoComplete constructors as all
  ''' work is deferred to a time post the constructor call.</remarks>
  ''' 
  Private Shared Sub CheckNagDialogDisplay()

    ' Don't bother doing anything with timer (post constructor) if
    ' we think that we have already displayed the nag screen recently.
    If (Date.Now - _LastNagScreenDisplayTime).TotalMinutes >= MinutesBetweenNagScreenDisplay Then
      ' The timestamp is taken when the timer is armed, not when the dialog appears, so every
      ' FormManager built in the next five minutes skips the timer. Several extenders on one form
      ' therefore share a single reminder.
      _LastNagScreenDisplayTime = Date.Now

      ' Use a timer tick event to invoke a method allowing control to return to the current
      ' constructor call completing before we display the nag screen. If we don't do this
      ' we will have problems with designers and modality.
      Dim timer As New System.Windows.Forms.Timer
      ' This is a Windows Forms timer, so Tick runs on the UI thread from the message loop. The
      ' dialog only opens after the constructor and the code that called it have returned.
      AddHandler timer.Tick, AddressOf OnEvalTimerTick

      ' Set the interval and enable (no need to active event handler).
      timer.Interval = MillisecondsAfterConstructorCall

      ' Can be running multiple AutoComplete components in our user's winform.
      ' As such, we use _LastNagScreenDisplayTime to ensure that we don't display
      ' before the appropriate user wait time.
      timer.Start()
    End If
  End Sub

  ''' <summary>
  ''' Unhooks the one time timer and requests the display of the nag screen.
  ''' </summary>
  ''' <param name="sender">System.Windows.Forms.Timer which triggered this event call.</param>
  ''' <param name="e">Args.</param>
  ''' 
  Private Shared Sub OnEvalTimerTick(ByVal sender As Object, ByVal e As EventArgs)
    ' Exceptions are traced, not rethrown, so they never reach the message loop from a timer tick.
    Try
      Dim timer As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)

      ' Our one time event only - unhook and dispose
      RemoveHandler timer.Tick, AddressOf OnEvalTimerTick
      ' Disposing the timer stops it, so the tick fires once.
      timer.Dispose()
      timer = Nothing

      RegisterNagScreenDisplayRequest()

    Catch ex As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(ex.ToString, "AutoComplete")
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Handles display of the modal Nag screen.
  ''' </summary>
  ''' <remarks>In the case that _SuppressModalUI is true, our nag screen display
  ''' is deferred. It will be displayed after SuppressModalUIStatic is set back
  ''' to false.</remarks>
  ''' 
  Private Shared Sub RegisterNagScreenDisplayRequest()

    ' While modal UI is suppressed, the request is only recorded. It is shown when suppression
    ' is turned off again, through SuppressModalUIStatic or the instance SuppressModalUI setter.
    If _SuppressModalUI Then
      ' Handle a potential scenario of where the host windows forms designer is 
      ' reloading the Windows.Designer.cs (.vb) file in to a CodeDOM and during this
      ' CodeDOM parse, constructs our (AutoComplete) component. The Windows Designer
      ' when setup to suppress modal forms will display a MsgBox indicating possible
      ' component initialization problems. Thus we defer the display of this nag dialog
      ' until suppression is turned off
      _PendingNagScreenDisplay = True
    Else
      DisplayNagScreen()
    End If
  End Sub

  ''' <summary>
  ''' Handles the display of the nag screen.
  ''' </summary>
  ''' <remarks>Note: This method shall not be called given that _SuppressModalUI is True.</remarks>
  ''' 
  Private Shared Sub DisplayNagScreen()
    Try
      ' Not displaying nag screen because we display it now.
      _PendingNagScreenDisplay = False

      ' Bring up the dialog
      Dim dialog As New NagScreenDialog
      dialog.ShowDialog()
      ' After this call, the user has clicked on OK or CANCEL

      ' Cleanup
      dialog.Dispose()

    Catch ex As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(ex.ToString, "AutoComplete")
      End If

    End Try
  End Sub

#End Region

#Region " methods: public components admin "

  <Description("Saves the current text in all supported components into the " & _
   "associated string sources.")> _
  Public Sub UpdateStringSources()
    Try
      ' Iterate through all the component managers
      Dim mgr As IComponentManager
      For Each mgr In _ComponentManagers.Values
        mgr.UpdateStringSource()
      Next mgr

    Catch ex As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(ex.ToString, "AutoComplete")
      End If
    End Try
  End Sub

  <Description("Saves the current text in the component into the " & _
   "associated string source.")> _
  Public Sub UpdateStringSource(ByVal ctl As IComponent)
    If ctl Is Nothing Then Throw New ArgumentNullException("ctl")
    ' At run time a component never given a property setter has no manager, and this throws.
    Dim mgr As IComponentManager = EnsureComponentManagerDesignOnly(ctl)
    If mgr Is Nothing Then
      Throw New InvalidOperationException( _
        "The component is not AutoComplete enabled.")
    End If
    mgr.UpdateStringSource()
  End Sub

#End Region

#Region " methods: Properties - Enabled, Namespace, Options, StringSource generic "
  <Category("AutoComplete"), _
   DefaultValue(True), _
   Description("Sets or returns a flag indicating whether the component " & _
    "should be AutoComplete-enabled."), _
   EditorBrowsable(EditorBrowsableState.Always)> _
  Public Function GetEnabled(ByVal ctl As IComponent) As Boolean
    Dim mgr As IComponentManager = EnsureComponentManagerDesignOnly(ctl)
    ' A component with no manager reads as disabled, though the designer default is True.
    Return Not (mgr Is Nothing OrElse Not mgr.Enabled)
  End Function
  <EditorBrowsable(EditorBrowsableState.Always)> _
  Public Sub SetEnabled( _
    ByVal ctl As IComponent, ByVal value As Boolean)

    ' Update the Enabled flag, creating manager if necessary
    Dim mgr As IComponentManager = EnsureComponentManager(ctl)
    If Not mgr Is Nothing Then
      mgr.Enabled = value
    End If
  End Sub

  <Category("AutoComplete"), _
   Description("Sets or returns the various AutoComplete options in effect " & _
    "for this component."), _
   Editor( _
    "QuabeTro.Windows.Forms.AutoComplete.Design.OptionsEditor, " & _
    "QuabeTro.Windows.Forms.AutoComplete.Design, Version=" & "1.0.8.0" & ", Culture=neutral, PublicKeyToken=351c1e2b8552ee8a", _
    GetType(System.Drawing.Design.UITypeEditor)), _
   EditorBrowsable(EditorBrowsableState.Always)> _
  Public Function GetOptions( _
    ByVal ctl As IComponent) As AutoCompleteOptions

    Dim mgr As IComponentManager = _
      EnsureComponentManagerDesignOnly(ctl)
    If Not mgr Is Nothing Then
      Return mgr.Options
    End If
  End Function
  Private Function ShouldSerializeOptions(ByVal ctl As IComponent) As Boolean
    Dim mgr As IComponentManager = GetComponentManager(ctl)
    If mgr Is Nothing Then Return False
    ' Options are written only when they differ from AutoCompleteOptions.Default.
    Return mgr.Options <> AutoCompleteOptions.Default
  End Function
  Private Sub ResetOptions(ByVal ctl As IComponent)
    Dim mgr As IComponentManager = GetComponentManager(ctl)
    If Not mgr Is Nothing Then
      mgr.Options = AutoCompleteOptions.Default
    End If
  End Sub
  <EditorBrowsable(EditorBrowsableState.Always)> _
  Public Sub SetOptions( _
    ByVal ctl As IComponent, ByVal value As AutoCompleteOptions)

    Dim mgr As IComponentManager = EnsureComponentManager(ctl)
    If Not mgr Is Nothing Then
      mgr.Options = value
    End If
  End Sub

  <EditorBrowsable(EditorBrowsableState.Always), _
   Editor( _
    "QuabeTro.Windows.Forms.AutoComplete.Design.StringSourceEditor, " & _
    "QuabeTro.Windows.Forms.AutoComplete.Design, Version=" & "1.0.8.0" & ", Culture=neutral, PublicKeyToken=351c1e2b8552ee8a", _
    GetType(System.Drawing.Design.UITypeEditor)), _
   Category("AutoComplete"), Description("Sets or returns the source " & _
    "of AutoComplete strings for the component.")> _
  Public Function GetStringSource( _
    ByVal ctl As IComponent) As Object

    Dim mgr As IComponentManager = EnsureComponentManagerDesignOnly(ctl)
    If mgr Is Nothing Then
      Return Nothing
    ElseIf TypeOf mgr.StringSource Is DataStringSource Then
      ' The designer shows the bound list, not the wrapper. Setting that value back wraps it again
      ' with no data member.
      Return CType(mgr.StringSource, DataStringSource).List
    Else
      Return mgr.StringSource
    End If
  End Function
  Private Function ShouldSerializeStringSource(ByVal ctl As IComponent) As Boolean
    Dim mgr As IComponentManager = GetComponentManager(ctl)
    ' The registry source is the default rebuilt from Namespace by ResetStringSource, so only
    ' other sources are written to designer code.
    If mgr Is Nothing OrElse mgr.StringSource Is Nothing Then Return False
    Return Not TypeOf mgr.StringSource Is RegistryStringSource
  End Function
  Private Sub ResetStringSource(ByVal ctl As IComponent)
    Dim mgr As IComponentManager = GetComponentManager(ctl)
    If Not mgr Is Nothing Then
      ' The default source is rebuilt from the current Namespace, not from the site name.
      mgr.StringSource = New RegistryStringSource(mgr.Namespace)
    End If
  End Sub
  Public Function SetStringSource( _
    ByVal ctl As IComponent, ByVal value As Object) As Object
    SetStringSource(ctl, value, Nothing)
  End Function
  Public Sub SetStringSource( _
    ByVal component As IComponent, ByVal dataSource As Object, _
    ByVal dataMember As String)

    ' Update or create the component manager
    Dim mgr As IComponentManager = EnsureComponentManager(component)
    If mgr Is Nothing Then Return

    ' Check if component supports any of IStringSource, ISystemStringSource
    If TypeOf dataSource Is IStringSource OrElse _
        TypeOf dataSource Is ISystemStringSource Then

      ' Supports IStringSource/ISystemStringSource - simply store it...
      mgr.StringSource = dataSource

    Else
      ' Doesn't support IStringSource or ISystemStringSource
      ' Wrap it in an DataStringSource and save it
      ' Also set the Namespace, if applicable
      mgr.StringSource = New DataStringSource(dataSource, dataMember)
      If TypeOf mgr Is ComponentManager Then
        ' The data member becomes the Namespace only when the manager is the concrete
        ' ComponentManager.
        CType(mgr, ComponentManager).SetNamespace(dataMember)
      End If

    End If

  End Sub

  <Category("AutoComplete"), EditorBrowsable(EditorBrowsableState.Advanced), _
   Description("The qualifier used to store user-entered strings. " & _
    "All components with equal Namespace value share the same set of strings.")> _
  Public Function GetNamespace( _
    ByVal ctl As IComponent) As String

    Dim mgr As IComponentManager = EnsureComponentManagerDesignOnly(ctl)
    If Not mgr Is Nothing Then
      Return mgr.Namespace
    End If
  End Function
  Private Sub ResetNamespace(ByVal ctl As IComponent)
    Dim mgr As IComponentManager = EnsureComponentManagerDesignOnly(ctl)
    If Not mgr Is Nothing AndAlso Not ctl.Site Is Nothing AndAlso _
      Not ctl.Site.Name Is Nothing Then

      ' Reset Namespace to control name
      mgr.Namespace = ctl.Site.Name
    End If
  End Sub
  Private Function ShouldSerializeNamespace(ByVal ctl As IComponent) As Boolean
    ' Always True, so the Namespace is written even when it equals the site name it defaults to.
    Return True
  End Function
  <EditorBrowsable(EditorBrowsableState.Advanced)> _
  Public Sub SetNamespace( _
    ByVal ctl As IComponent, ByVal value As String)

    Dim mgr As IComponentManager = EnsureComponentManager(ctl)
    If Not mgr Is Nothing Then
      mgr.Namespace = value
    End If
  End Sub
  <EditorBrowsable(EditorBrowsableState.Advanced)> _
  Public Shared Sub RegisterComponentWrapperFactory( _
   ByVal factory As IComponentWrapperFactory)
    ComponentManager.RegisterComponentWrapperFactory(factory)
  End Sub
  <EditorBrowsable(EditorBrowsableState.Advanced)> _
  Public Shared Function IsComponentWrapperFactoryRegistered( _
    ByVal factory As IComponentWrapperFactory) As Boolean
    Return ComponentManager.IsComponentWrapperFactoryRegistered(factory)
  End Function
#End Region

#Region " IFormManagerService members "
  Private Function LookupComponentManager(ByVal component As Object) As IComponentManager _
    Implements IFormManagerService.LookupComponentManager

    ' Components that CanExtend rejects return Nothing. Others get a manager created on demand,
    ' even at run time.
    If Not CanExtend(component) Then Return Nothing
    Return EnsureComponentManager(CType(component, IComponent))
  End Function

  Private Function GetComponentManagersWithStringSourceType( _
    ByVal stringSourceType As Type) As IComponentManager() Implements IFormManagerService.GetComponentManagersWithStringSourceType

    ' Use array list as a dynamic array
    Dim arr As New ArrayList
    Dim mgr As IComponentManager
    For Each mgr In _ComponentManagers.Values
      ' A Nothing type selects every manager.
      If stringSourceType Is Nothing OrElse _
        stringSourceType.IsAssignableFrom(mgr.StringSource.GetType()) Then

        ' Add component manager to list if no string source type was specified
        ' or the manager has a stringsource of the specified type
        arr.Add(mgr)
      End If
    Next

    ' Dynamically declare our array to be the size or our arraylist
    GetComponentManagersWithStringSourceType = _
      CType(Array.CreateInstance( _
      GetType(IComponentManager), arr.Count), IComponentManager())

    ' Really copy the items collection to return value
    arr.CopyTo(GetComponentManagersWithStringSourceType)

  End Function

  Friend ReadOnly Property DesignMode() As Boolean Implements IFormManagerService.DesignMode
    Get
      Return MyBase.DesignMode
    End Get
  End Property

  Private Property SuppressModalUI() As Boolean Implements IFormManagerService.SuppressModalUI
    Get
      Return FormManager._SuppressModalUI
    End Get
    Set(ByVal Value As Boolean)
      ' The field is shared, so this affects every FormManager in the AppDomain.
      FormManager.SuppressModalUIStatic = Value
    End Set
  End Property

  ''' <summary>
  ''' Under Option Compare Text, "nag" matches in any case. Other commands are ignored, and the
  ''' result is always Nothing.
  ''' </summary>
  Private Function Execute(ByVal command As String, ByVal params As Object) As Object Implements IFormManagerService.Execute

    ' Supported commands:
    ' "nag" - shows the Nag dialog

    If command = "nag" Then
      ' Show the nag screen as perhaps a timer elapsed event has occured - we want
      ' the nag screen to always be shown when running in EVAL mode

      RegisterNagScreenDisplayRequest()
    End If

    Return Nothing
  End Function
#End Region

#Region " ISupportInitialize members "

  Friend ReadOnly Property EndInitCalled() As Boolean Implements IFormManagerService.EndInitCalled
    Get
      Return _EndInitCalled
    End Get
  End Property

  ' Helper functions for manager collection
  Private Function GetComponentManager(ByVal ctl As IComponent) As IComponentManager
    Return CType(_ComponentManagers(ctl), IComponentManager)
  End Function

  Private Sub BeginInit() Implements ISupportInitialize.BeginInit
    ' Pass to all component managers
    Dim mgr As IComponentManager
    ' Only managers that exist at this point receive BeginInit.
    For Each mgr In _ComponentManagers.Values
      mgr.BeginInit()
    Next
  End Sub

  <EditorBrowsable(EditorBrowsableState.Advanced)> _
  Public Sub EndInit() Implements ISupportInitialize.EndInit
    ' The flag is set before forwarding, so managers reading EndInitCalled during their own
    ' EndInit already see True.
    _EndInitCalled = True

    ' Pass to all component managers
    Dim mgr As IComponentManager
    For Each mgr In _ComponentManagers.Values
      mgr.EndInit()
    Next
  End Sub
#End Region

#Region " IExtenderProvider members "
  ''' <summary>
  ''' Determines whether this object extends AutoComplete capabilities to the specified listener
  ''' </summary>
  ''' <param name="extendee"></param>
  ''' <returns></returns>
  ''' 
  Private Function CanExtend( _
    ByVal extendee As Object) As Boolean _
    Implements IExtenderProvider.CanExtend

    Return ComponentManager.CanExtend(extendee, DesignMode)
  End Function
#End Region

#Region " string collection manager admin "

  ' Returns the component manager device, creating one if necessary
  ' Returns Nothing if component did not include an IStringSource-based
  ' string collection and has no site

  ' Called at initialization time (methods that set a property)
  Private Function EnsureComponentManager( _
    ByVal component As IComponent) As IComponentManager

    Dim mgr As IComponentManager = GetComponentManager(component)
    If mgr Is Nothing Then
      ' Manager didn't exist. Add one into collection
      mgr = CreateAndStoreDefaultComponentManager(component)
    End If
    Return mgr

  End Function

  ' Called at design time
  ' Returns Nothing if component did not have user-defined manager
  ' A default manager is created at design time only, because
  ' at runtime we can't add properties to the site
  Private Function EnsureComponentManagerDesignOnly( _
    ByVal component As IComponent) As IComponentManager

    Dim mgr As IComponentManager = GetComponentManager(component)
    ' Getters create a manager only at design time, so at run time they never add entries. The
    ' setters use EnsureComponentManager and always create one.
    If mgr Is Nothing AndAlso DesignMode Then
      ' Manager didn't exist. Add one into collection
      mgr = CreateAndStoreDefaultComponentManager(component)
    End If
    Return mgr

  End Function
  Private Function CreateAndStoreDefaultComponentManager( _
    ByVal component As IComponent) As IComponentManager

    ' Create defaults
    Dim ns As String = ""
    ' An unsited component gets an empty Namespace.
    If Not component.Site Is Nothing Then
      ns = component.Site.Name
    End If

    Dim mgr As IComponentManager = _
      ComponentManager.Create( _
      Me, _
      component, _
      New RegistryStringSource(ns), _
      ns, _
      AutoCompleteOptions.Default, _
      True)
    ' Create may return Nothing. Nothing is then stored, and every caller skips the component.
    If Not mgr Is Nothing Then
      ' Hashtable.Add throws on a duplicate key; this is only reached after the lookup returned
      ' Nothing.
      _ComponentManagers.Add(component, mgr)
    End If
    Return mgr

  End Function

#End Region

#Region " destructor, dispose "
  ''' <summary>
  ''' Disposes components.
  ''' </summary>
  ''' <param name="disposing">Whether or not we are disposing.</param>
  ''' <remarks>When changing in to the disposed mode, that is the disposing 
  ''' flag is true "dispose of all components then clear the component 
  ''' collection. It is safe to call this method twice, given the second case 
  ''' of disposing = false - there is nothing to dispose of.</remarks>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      ' Base disposal runs first, which removes the component from its container. Managers are
      ' disposed only when disposing is True.
      MyBase.Dispose(disposing)

      If disposing Then

        ' Dispose all component managers
        Dim mgr As IComponentManager
        For Each mgr In _ComponentManagers.Values
          mgr.Dispose()
        Next

        ' Clear the collection
        _ComponentManagers.Clear()

        ' Remove this instance from the instance cache
        _Instances.Remove(Me)

      End If
    Catch ex As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(ex.ToString, "AutoComplete")
      End If
      ' Exceptions are traced and swallowed, so Dispose does not throw.
      Return

    End Try

  End Sub
#End Region

#Region " instance cache "
  Private Class InstanceCache : Implements IEnumerable

    Private _List As New ArrayList

    Public Sub Add(ByVal fm As FormManager)

      ' Add the new instance to this list
      Collect()
      ' Weak references keep the cache from holding forms alive. Each Add first prunes entries
      ' whose targets were collected.
      _List.Add(New WeakReference(fm))

    End Sub

    Public Sub Remove(ByVal fm As FormManager)

      ' Remove from list
      Dim index As Integer = IndexOf(fm)
      _List.RemoveAt(index)

    End Sub

    Public Function Contains(ByVal fm As FormManager) As Boolean

      Return IndexOf(fm) >= 0

    End Function

    Private Function IndexOf(ByVal fm As FormManager) As Integer

      Dim i As Integer
      For Each ref As WeakReference In _List
        ' The match is by reference identity, not equality.
        If Not ref.Target Is Nothing AndAlso ref.Target Is fm Then
          Return i
        End If
        i += 1
      Next
      Return -1

    End Function

    Private Sub Collect()
      Dim al As New ArrayList

      For Each ref As WeakReference In _List
        If ref.Target Is Nothing Then
          al.Add(ref)
        End If
      Next

      ' Dead entries are removed in a second pass because changing an ArrayList while enumerating
      ' it throws.
      For Each ref As WeakReference In al
        _List.Remove(ref)
      Next

    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      ' The enumerator walks a snapshot of live targets, holding them strongly until enumeration
      ' ends.
      Dim al As New ArrayList

      For Each ref As WeakReference In _List
        If Not ref.Target Is Nothing Then
          al.Add(ref.Target)
        End If
      Next

      Return al.GetEnumerator
    End Function
  End Class
#End Region

#Region " runtime suppression handling "

  Private Shared Property SuppressModalUIStatic() As Boolean
    Get
      Return FormManager._SuppressModalUI
    End Get
    Set(ByVal Value As Boolean)
      FormManager._SuppressModalUI = Value

      ' Clearing suppression, here or through IFormManagerService.SuppressModalUI, shows a
      ' reminder that came due meanwhile.
      If Not FormManager._SuppressModalUI AndAlso _
        FormManager._PendingNagScreenDisplay Then
        ' The design of my Nag regime delays the display of a Nag screen
        ' until _SuppressModalUI = False so that the Nag screen does not show up
        ' in the middle of the AutoComplete constructor call causing problems
        ' with the Visual Studio .NET Windows Forms designer.

        DisplayNagScreen()
      End If
    End Set
  End Property
  Private Shared _SuppressModalUI As Boolean
  Private Shared _PendingNagScreenDisplay As Boolean
#End Region

#Region " assembly resolving support "
  ' Initialize shared fields
  Shared Sub New()
    Try
      ' This is hooked once per AppDomain by the shared constructor. It is reached when normal
      ' probing cannot find the design assembly named in the Designer and Editor attributes.
      AddHandler AppDomain.CurrentDomain.AssemblyResolve, _
        AddressOf OnAssemblyResolve

    Catch ex As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(ex.ToString, "AutoComplete")
      End If
    End Try
  End Sub

  Private Shared Function OnAssemblyResolve( _
    ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly

    ' Static, so the missing-designer warning is considered at most once per AppDomain. The flag
    ' is set even when the user setting suppresses the box.
    Static noDesignerMsg As Boolean

    Try

      Dim sname As String = args.Name.ToLower

      ' Only requests for the design assembly are handled; all others return Nothing for other
      ' resolvers. The trailing comma limits the match to that exact simple name and excludes
      ' names that only start with it.
      If sname.IndexOf("quabetro.windows.forms.autocomplete.design,") < 0 Then
        Return Nothing
      End If


      ' Query registry to locate Design assembly file
      Dim installDir As String = _
        Common.GetUserSetting("InstallDir", System.IO.Path.GetDirectoryName(GetType(FormManager).Assembly.Location))

      Dim fileName As String = _
        System.IO.Path.Combine(installDir, _
        "quabetro.windows.forms.autocomplete.design.dll")

      ' Attempt load
      Dim asm As Assembly
      Try
        asm = Assembly.LoadFrom(fileName)
      Catch es As Exception
        Trace.WriteLine(es.ToString, "AutoComplete")
      End Try
      ' asm stays Nothing when LoadFrom threw, and the code falls through to the warning.
      If Not asm Is Nothing Then
        Return asm
      End If

      ' Warn user that the install is not complete
      If Not noDesignerMsg Then
        ' The text comparison ignores case, so only the value "yes" in any case suppresses the
        ' warning. Any other value, including the default "no", shows it.
        If String.Compare(Common.GetUserSetting("SuppressNoDesignerMsg", "no"), "yes", True) <> 0 Then

          ' The MsgBox is modal and pumps messages, so a reminder timer can tick while it is open.
          ' Suppression makes that tick only mark the reminder as pending, and the reset below
          ' then displays it.
          SuppressModalUIStatic = True
          MsgBox( _
            Res.GetString("Err_NoDesignAssembly", AppDomain.CurrentDomain.BaseDirectory), _
            MsgBoxStyle.Exclamation Or MsgBoxStyle.SystemModal)
          SuppressModalUIStatic = False

        End If
        noDesignerMsg = True
      End If

      ' Probably already issued warning msg, so return that
      ' we didn't find it
      Return Nothing
    Catch ex As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(ex.ToString, "AutoComplete")
      End If
    End Try
  End Function
#End Region

End Class

' ** class DataStringSource : IStringSource ----------------------------------------------
' * An IStringSource wrapper around a data source list (e.g. DataGrid DataSource)
' * 
' *
Friend Class DataStringSource : Implements IStringSource

  Private _List As IList
  Private _DataMemberProperty As PropertyDescriptor
  Private _DataMemberName As String

  Public Sub New(ByVal dataSource As Object)
    MyClass.New(dataSource, Nothing)
  End Sub

  Public Sub New(ByVal dataSource As Object, ByVal dataMember As String)
    If dataSource Is Nothing Then Throw New ArgumentNullException("dataSource")
    If dataMember Is Nothing Then dataMember = ""
    ' dataMember reaches ExtractList ByRef through _DataMemberName, so after this call the field
    ' holds only the text after the last dot.
    SetupDataSource(dataSource, dataMember)
  End Sub

  ' Returns the data source of this object
  Public ReadOnly Property List() As IList
    Get
      Return _List
    End Get
  End Property

  ' Sets up the data source that this object uses as a string source
  Private Sub SetupDataSource( _
    ByVal dataSource As Object, ByVal dataMember As String)

    ' Store datamember
    _DataMemberName = dataMember

    ' Store data source
    _List = ExtractList(dataSource, _DataMemberName)
    If _List Is Nothing Then
      ' A Nothing list makes the constructor fail, so SetStringSource never stores a
      ' DataStringSource without a list.
      Throw New ArgumentException(Res.GetString("Err_InvalidDataSource"))
    End If

    ' If datamember is a property name, make sure it exists
    ' this will throw an exception if member does not exist
    EnsureDataMemberInitialized()

  End Sub

  ' Returns the list referred to by the DataSource property and DataMember property
  ' May return Nothing
  Private Function ExtractList( _
    ByVal dataSource As Object, ByRef dataMember As String) As IList

    ' A throwaway Form supplies a BindingContext for obtaining the CurrencyManager, and the
    ' Finally block disposes it.
    Dim fakeForm As New Form

    Try
      Dim myCurrencyManager As CurrencyManager
      ' A member such as "Orders.Customer.Name" binds to the relation "Orders.Customer" and leaves
      ' "Name" as the property. A member with no dot, or with a dot only at position 0, binds to
      ' the data source itself.
      Dim lastDotIndex As Integer = dataMember.LastIndexOf("."c)
      If lastDotIndex > 0 Then
        ' Hierarchical binding - extract the relation currency manager first
        myCurrencyManager = CType( _
          fakeForm.BindingContext(dataSource, _
          dataMember.Substring(0, lastDotIndex)), CurrencyManager)
        ' Extract property name
        dataMember = dataMember.Substring(lastDotIndex + 1)
      Else
        ' Simple binding - extract currency manager; a source that is no list has none
        myCurrencyManager = TryCast( _
          fakeForm.BindingContext(dataSource), CurrencyManager)
      End If
      If myCurrencyManager Is Nothing Then Return Nothing

      Return myCurrencyManager.List
    Finally
      If Not fakeForm Is Nothing Then fakeForm.Dispose()
    End Try

  End Function

  ' Helper function.
  ' Returns the list referred to by the DataSource property
  Private Function GetListFromDataSource( _
    ByVal dataSource As Object) As IList

    If TypeOf dataSource Is IListSource Then
      Return CType(dataSource, IListSource).GetList()
    ElseIf TypeOf dataSource Is IList Then
      Return CType(dataSource, IList)
    Else
      Return Nothing
    End If

  End Function

  ' Helper function.
  ' Obtains the property descriptor collection from a List
  Private Function GetListProperties(ByVal list As IList) As PropertyDescriptorCollection
    Return GetListProperties(list, Nothing)
  End Function

  ' Helper function.
  ' Obtains the property descriptor collection from a List
  Private Function GetListProperties(ByVal list As IList, _
    ByVal listAccessors() As PropertyDescriptor) As _
    PropertyDescriptorCollection

    ' Check if the data source is typed.
    Dim pdcTemp As PropertyDescriptorCollection
    If TypeOf list Is ITypedList Then
      pdcTemp = CType(list, ITypedList).GetItemProperties(listAccessors)
    Else
      ' If not typed, obtain the properties of the items in the list
      pdcTemp = TypeDescriptor.GetProperties(list)
    End If

    Return pdcTemp

  End Function

  Private Sub EnsureDataMemberInitialized()

    If _DataMemberName.Length = 0 Then Return
    If Not _DataMemberProperty Is Nothing Then Return

    ' If datamember is a property name, make sure it exists
    ' this will throw an exception if member does not exist

    ' Extract the property name.
    Dim pdc As PropertyDescriptorCollection
    Dim o As Object
    ' A typed list exposes item properties without any rows. An untyped list needs a first item to
    ' inspect, so an empty untyped list leaves the member unresolved. Count and Item then retry on
    ' every call.
    If TypeOf _List Is ITypedList Then
      o = _List
      pdc = CType(_List, ITypedList).GetItemProperties(Nothing)
    ElseIf _List.Count > 0 Then
      o = _List(0)
      pdc = TypeDescriptor.GetProperties(o)
    Else
      Return
    End If

    If Not pdc Is Nothing Then
      ' The lookup ignores case, so "name" matches a property "Name".
      _DataMemberProperty = pdc.Find(_DataMemberName, True)
    End If

    ' Make sure that the property name specified was a valid one.
    If _DataMemberProperty Is Nothing Then
      ' From the constructor this exception reaches the caller. From Count and Item it is caught,
      ' giving 0 or "".
      Throw New ArgumentException( _
        Res.GetString("Err_DataMemberNotFound", _
        _DataMemberName, o.GetType.FullName))
    End If

  End Sub

#Region " IStringSource members "
  ' Properties
  ' Returns 0 if an error occurs
  Public ReadOnly Property Count() As Integer Implements IStringSource.Count
    Get
      ' If the data member cannot be found, the source reports 0 strings instead of failing the
      ' completion UI.
      Try
        EnsureDataMemberInitialized()
        Return _List.Count
      Catch ex As Exception
        Trace.WriteLine(ex.ToString)
        Return 0
      End Try
    End Get
  End Property
  ' Returns "" if an error occurs
  Public ReadOnly Property Item( _
    ByVal index As Integer) As String Implements IStringSource.Item
    Get
      ' An out-of-range index, an unreadable property or a Nothing value all give "".
      Try
        EnsureDataMemberInitialized()
        Dim itemValue As Object = _List(index)
        If Not _DataMemberProperty Is Nothing Then
          itemValue = _DataMemberProperty.GetValue(itemValue)
        End If
        If itemValue Is Nothing Then Return ""
        Return itemValue.ToString
      Catch ex As Exception
        Trace.WriteLine(ex.ToString)
        Return ""
      End Try
    End Get
  End Property
  ' Methods - no-ops
  Private Sub AddString(ByVal s As String) Implements IStringSource.AddString
  End Sub
  Private Sub Load() Implements IStringSource.Load
  End Sub
  Private Sub RemoveString(ByVal s As String) Implements IStringSource.RemoveString
  End Sub
  Private Sub Save() Implements IStringSource.Save
  End Sub
#End Region

End Class
