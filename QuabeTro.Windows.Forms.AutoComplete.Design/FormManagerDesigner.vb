' A design-time designer for the form manager component, which hooks component change events when
' it initializes. It refuses any further FormManager being added and names each new component's
' manager after its site name. When the designer is created outside of document loading and the
' user setting allows it, a short timer defers a prompt that offers to open the strings dialog if
' no string source holds strings. Modal UI on the manager is suppressed while that prompt is
' pending and restored when it ends. The Verbs property exposes the strings dialog and an
' evaluation command.
Option Compare Text

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms

Public NotInheritable Class FormManagerDesigner
  Inherits ComponentDesigner

#Region " Members "

  ''' <summary>
  ''' Kept so Dispose can detach the same handlers that Initialize attached.
  ''' </summary>
  Private _ChangeService As IComponentChangeService

  ''' <summary>
  ''' Stays empty until LoadRootComponentNames runs, either in Initialize while the host is loading
  ''' or later from the prompt timer tick.
  ''' </summary>
  Private _RootComponentName As String = ""
  Private _RootComponentFullName As String = ""

  ''' <summary>
  ''' Any stored value other than "yes" disables the startup prompt, and ticking the prompt's
  ''' checkbox stores "no".
  ''' </summary>
  Const ShowPromptKeyName As String = "ShowManageStringsPrompt"

#End Region

#Region " Methods "

  ''' <summary>
  ''' Gives an empty collection rather than Nothing when the host, its container or the component
  ''' list is missing, so callers can loop without null checks.
  ''' </summary>
  Friend Function GetComponents() As ComponentCollection
    Dim host As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
    If host Is Nothing OrElse host.Container Is Nothing OrElse host.Container.Components Is Nothing Then
      Return New ComponentCollection(New IComponent() {})
    Else
      Return host.Container.Components
    End If
  End Function

#End Region

#Region " Properties "

  Friend ReadOnly Property RootComponentName() As String
    Get
      Return _RootComponentName
    End Get
  End Property

  Friend ReadOnly Property RootComponentFullName() As String
    Get
      Return _RootComponentFullName
    End Get
  End Property

#End Region

#Region " Initialize "

  Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
    MyBase.Initialize(component)

    ' Get the change service.
    _ChangeService = DirectCast(GetService(GetType(IComponentChangeService)), IComponentChangeService)
    If Not _ChangeService Is Nothing Then
      ' We only want one form manager on the form
      AddHandler _ChangeService.ComponentAdding, AddressOf OnComponentAdding

      ' We always set the Namespace property when a component is added.
      AddHandler _ChangeService.ComponentAdded, AddressOf OnComponentAdded
    End If

    ' When a saved document is being loaded, only the names are read; the prompt is reserved for a
    ' manager the user has just added.
    If IsLoading Then
      LoadRootComponentNames()
    Else
      ' The default "yes" means the prompt is shown when the setting has never been stored.
      If Common.GetUserSetting(ShowPromptKeyName, "yes") <> "yes" Then Return

      ' The timer lets Initialize return and the add complete before a modal dialog opens; the
      ' tick handler disposes it, so it fires once.
      Dim startTimer As New Timer
      startTimer.Interval = 250       ' Wait 1/4 second before displaying the prompt
      AddHandler startTimer.Tick, AddressOf OnPromptTimerTick
      startTimer.Start()

      ' Cleared in the tick handler's Finally, so suppression lasts until the prompt path ends,
      ' even when it fails.
      Manager.SuppressModalUI = True
    End If
  End Sub

  Private Sub OnPromptTimerTick(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' The handler detaches and disposes the timer first, so it runs at most once even if a later
      ' step throws.
      RemoveHandler DirectCast(sender, Timer).Tick, AddressOf OnPromptTimerTick
      DirectCast(sender, Timer).Dispose()

      ' Make sure the root component name is set.
      LoadRootComponentNames()

      ' make sure that all components are known by the manager; do this so that 
      ' each components corresponding manager is instantiated (useful in a language change
      ' scenario.
      For Each component As Object In GetComponents()
        Manager.LookupComponentManager(component)
      Next

      ' Now, do our pre-checks.
      Dim componentManagers() As IComponentManager = Manager.GetComponentManagersWithStringSourceType(GetType(IStringSource))

      If (componentManagers.Length = 0) Then Return

      ' Stops at the first source that has strings after loading. For example, with sources
      ' counting 0 and then 3, the method returns on the second one, so the prompt appears only
      ' when every source is empty.
      For Each componentManager As IComponentManager In componentManagers
        DirectCast(componentManager.StringSource, IStringSource).Load()
        If DirectCast(componentManager.StringSource, IStringSource).Count > 0 Then Return
      Next

      ' Now, if we're here, we have no strings attached, so we should ask the user if they 
      ' want to add any via the prompt dialog.
      Dim thePrompt As New ManageStringsPrompt(RootComponentName)
      Dim result As DialogResult = thePrompt.ShowDialog()

      ' The opt-out is saved whichever button closed the prompt.
      If thePrompt.DontShowThisAnymore.Checked Then
        Common.SetUserSetting(ShowPromptKeyName, "no")
      End If

      thePrompt.Dispose()
      ' The prompt is disposed before the management dialog opens, so only one dialog is alive at
      ' a time.
      If result = DialogResult.OK Then ManageAutoCompleteStrings()
    Catch ex As Exception
      If Common.Switch.TraceError Then Trace.WriteLine(ex.ToString(), "AutoComplete")
    Finally
      Manager.SuppressModalUI = False

    End Try
  End Sub

  Private Sub ManageAutoCompleteStrings()
    Dim theManageDialog As ManageStrings = Nothing
    Try
      ' Suppression stays on for the life of the dialog, and the Finally clears it even when
      ' construction or ShowDialog throws.
      Manager.SuppressModalUI = True

      theManageDialog = New ManageStrings(Me)
      theManageDialog.ShowDialog()

    Catch ex As Exception
      If Common.Switch.TraceError Then Trace.WriteLine(ex.ToString(), "AutoComplete")
    Finally
      If Not theManageDialog Is Nothing Then theManageDialog.Dispose()
      Manager.SuppressModalUI = False
    End Try
  End Sub

  Private Sub OnManageStringsVerb(ByVal sender As Object, ByVal e As EventArgs)
    ManageAutoCompleteStrings()
  End Sub

  ''' <summary>
  ''' Throwing from the adding event makes the add fail, so a container keeps a single form manager
  ''' while this designer listens.
  ''' </summary>
  Private Sub OnComponentAdding(ByVal sender As Object, ByVal e As ComponentEventArgs)
    If TypeOf e.Component Is FormManager Then
      Throw New InvalidOperationException("Only one instance of " & GetType(FormManager).FullName & " can be added to a container.")
    End If
  End Sub

  Private Sub OnComponentAdded(ByVal sender As Object, ByVal e As ComponentEventArgs)
    Dim thisManager As IComponentManager = Manager.LookupComponentManager(e.Component)

    If Not thisManager Is Nothing Then
      ' Only components the manager recognizes are named; for example, a component sited as
      ' "TextBox1" gets the namespace "TextBox1".
      thisManager.Namespace = e.Component.Site.Name
    End If
  End Sub

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    MyBase.Dispose(disposing)
    If disposing AndAlso Not _ChangeService Is Nothing Then
      RemoveHandler _ChangeService.ComponentAdding, AddressOf OnComponentAdding
      RemoveHandler _ChangeService.ComponentAdded, AddressOf OnComponentAdded
    End If
  End Sub

  ''' <summary>
  ''' Gives False when no designer host is available, because the getter then falls through to the
  ''' default value.
  ''' </summary>
  Private ReadOnly Property IsLoading() As Boolean
    Get
      Dim host As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
      If Not host Is Nothing Then Return host.Loading
    End Get
  End Property

  ''' <summary>
  ''' For "MyApp.Forms.MainForm", the full name is kept as is and the short name becomes "MainForm".
  ''' A name with no dot, or whose only dot is at index 0, is used whole. Without a host or class
  ''' name, both names become "Unknown".
  ''' </summary>
  Private Sub LoadRootComponentNames()
    Dim componentName As String
    Dim namePos As Integer
    Dim host As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)

    If host Is Nothing OrElse host.RootComponentClassName Is Nothing Then
      componentName = "Unknown"
      _RootComponentFullName = componentName
    Else
      _RootComponentFullName = host.RootComponentClassName
      namePos = _RootComponentFullName.LastIndexOf("."c)
      If namePos > 0 Then
        componentName = _RootComponentFullName.Substring(namePos + 1)
      Else
        componentName = _RootComponentFullName
      End If
    End If

    _RootComponentName = componentName
  End Sub

#End Region

#Region " Dump Loaded Assemblies "

  ''' <summary>
  ''' The component is cast to the service on every access; if the cast throws, the loaded
  ''' assemblies are traced and the original exception is rethrown.
  ''' </summary>
  Private ReadOnly Property Manager() As IFormManagerService
    Get
      Try
        Return DirectCast(Component, IFormManagerService)
      Catch ex As Exception
        DumpLoadedAssemblies()
        Throw
      End Try
    End Get
  End Property

  ''' <summary>
  ''' Traces each assembly loaded in the AppDomain with its code base and location, to show
  ''' which FormManager the designer's component came from.
  ''' </summary>
  Private Sub DumpLoadedAssemblies()
    ' The assemblies are only enumerated when error tracing is switched on.
    If Not Common.Switch.TraceError Then Return
    For Each assm As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
      Trace.WriteLine(String.Format("{0}: code base '{1}', location '{2}'", assm.FullName, GetAssemblyCodeBase(assm), GetAssemblyLocation(assm)), "AutoComplete")
    Next
  End Sub

  ''' <summary>
  ''' A dynamic assembly has neither a code base nor a location, and gives "".
  ''' </summary>
  Private Function GetAssemblyCodeBase(ByVal assm As System.Reflection.Assembly) As String
    Try
      Return assm.CodeBase
    Catch ex As Exception
      Return ""
    End Try
  End Function

  ''' <summary>
  ''' Like GetAssemblyCodeBase, this falls back to "" when reading Location throws.
  ''' </summary>
  Private Function GetAssemblyLocation(ByVal assm As System.Reflection.Assembly) As String
    Try
      Return assm.Location
    Catch ex As Exception
      Return ""
    End Try
  End Function

#End Region

#Region " Verbs "

  Private Sub OnEvalVerb(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' Failures of the "nag" command are traced and also shown to the user in a message box.
      Manager.Execute("nag", Nothing)
    Catch ex As Exception
      If Common.Switch.TraceError Then Trace.WriteLine(ex.ToString(), "AutoComplete")
      MsgBox(ex.Message, MsgBoxStyle.Exclamation)
    End Try
  End Sub

  ''' <summary>
  ''' A new collection is built on each access, with the manage verb first and the evaluation verb
  ''' second.
  ''' </summary>
  Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
    Get
      Dim resultList As New DesignerVerbCollection(New DesignerVerb() { _
        New DesignerVerb("Manage AutoComplete Strings... ", AddressOf OnManageStringsVerb)})

      resultList.Add(New DesignerVerb("Evaluation Info... ", AddressOf OnEvalVerb))

      Return resultList
    End Get
  End Property

#End Region

End Class
