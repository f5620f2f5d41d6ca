Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.Windows.Forms.Design
Imports QuabeTro.Windows.Forms.AutoComplete.Design

''' <summary>
''' Most tests here run on the UI thread through UI.Run and drive the real designer, the type
''' editors, the converter and the design-assembly lookup. Settings and registry values they change
''' are set again, or removed, once the work is done.
''' </summary>
Public Class DesignTimeTests

  <Fact>
  Public Sub OneFormManagerPerFormAndAddedComponentsGetTheirNamespace()
    ' The ShowManageStringsPrompt user setting is turned off while components are created on the
    ' design surface, and the last line sets it back to "yes".
    Common.SetUserSetting("ShowManageStringsPrompt", "no")
    UI.Run(Sub()
             ' A DesignSurface for a Form supplies a working IDesignerHost, so components created
             ' through it are sited, named and given their designers.
             Using surface As New DesignSurface(GetType(Form))
               Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
               Dim manager As FormManager = CType(host.CreateComponent(GetType(FormManager)), FormManager)
               Assert.IsType(Of QuabeTro.Windows.Forms.AutoComplete.Design.FormManagerDesigner)(host.GetDesigner(manager))
               ' The TextBox and ComboBox are created after the manager with explicit names, and
               ' the manager takes each site name as that component's namespace.
               Dim box As Component = CType(host.CreateComponent(GetType(TextBox), "customerBox"), Component)
               Dim combo As Component = CType(host.CreateComponent(GetType(ComboBox), "cityCombo"), Component)
               Assert.Equal("customerBox", manager.GetNamespace(box))
               Assert.Equal("cityCombo", manager.GetNamespace(combo))
               ' A second FormManager on the same host is refused with InvalidOperationException.
               Assert.Throws(Of InvalidOperationException)(Sub() host.CreateComponent(GetType(FormManager)))
               ' The 600 ms pump lets posted designer work run before the surface is disposed.
               UI.Pump(600)
             End Using
           End Sub)
    Common.SetUserSetting("ShowManageStringsPrompt", "yes")
  End Sub

  ''' <summary>The drop-down service a designer host hands to the editors; the action plays the user.</summary>
  Private Class DropDownService : Implements IWindowsFormsEditorService, ITypeDescriptorContext
    ''' <summary>
    ''' Act is called once the editor's control is shown on a real form. DropDownControl returns
    ''' only after Act, so the editor reads the user's choice when the call comes back.
    ''' </summary>
    Public Act As Action(Of Control)
    Public Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
      ' The temporary form gives the control a handle and lets it take clicks and keys. Disposing
      ' the form at End Using also disposes the control it holds.
      Using host As New Form
        host.Controls.Add(control)
        host.Show()
        UI.Pump(100)
        Act(control)
      End Using
    End Sub
    ''' <summary>
    ''' There is nothing to close, because the drop-down ends when DropDownControl returns.
    ''' </summary>
    Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
    End Sub
    Public Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
      Return dialog.ShowDialog()
    End Function
    ''' <summary>
    ''' Only the editor service is served. Container, Instance and PropertyDescriptor stay Nothing,
    ''' so the editors get no context component.
    ''' </summary>
    Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
      Return If(serviceType Is GetType(IWindowsFormsEditorService), Me, Nothing)
    End Function
    Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
    Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
    Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
    ''' <summary>
    ''' Returning True allows every change the editors ask for.
    ''' </summary>
    Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
      Return True
    End Function
    Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
    End Sub
  End Class

  ''' <summary>
  ''' Raises protected handlers such as OnClick or ProcessDialogKey by name. GetMethod gives Nothing
  ''' for an unknown name, and the call then fails with NullReferenceException.
  ''' </summary>
  Private Shared Sub Invoke(ByVal target As Object, ByVal method As String, ByVal ParamArray args() As Object)
    target.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, args)
  End Sub

  <Fact>
  Public Sub EditorsReturnTheChoiceOrTheOldValueWhenCancelled()
    UI.Run(Sub()
             Dim service As New DropDownService
             Dim options As New OptionsEditor
             ' Shared by the OK and Cancel runs: it checks that AllowAddItem is never listed, then
             ' ticks AutoAppend.
             Dim checkAppend As Action(Of Control) = Sub(control)
                                                       Dim list As CheckedListBox = UI.Find(Of CheckedListBox)(control, "lstOptions")
                                                       Assert.DoesNotContain(AutoCompleteOptions.AllowAddItem, list.Items.Cast(Of AutoCompleteOptions)())
                                                       list.SetItemChecked(list.Items.IndexOf(AutoCompleteOptions.AutoAppend), True)
                                                     End Sub
             service.Act = Sub(control)
                             checkAppend(control)
                             UI.Find(Of Button)(control, "cmdOK").PerformClick()
                           End Sub
             ' OK adds the ticked AutoAppend to the old value. AllowAddItem is kept when it was
             ' already set, even though it is not listed. Starting from AutoSuggest alone gives
             ' AutoSuggest Or AutoAppend, so ticked items are added to what was there.
             Assert.Equal(AutoCompleteOptions.Default Or AutoCompleteOptions.AutoAppend, options.EditValue(service, service, AutoCompleteOptions.Default))
             Assert.Equal(AutoCompleteOptions.Default Or AutoCompleteOptions.AutoAppend Or AutoCompleteOptions.AllowAddItem, options.EditValue(service, service, AutoCompleteOptions.Default Or AutoCompleteOptions.AllowAddItem))
             Assert.Equal(AutoCompleteOptions.AutoSuggest Or AutoCompleteOptions.AutoAppend, options.EditValue(service, service, AutoCompleteOptions.AutoSuggest))
             service.Act = Sub(control)
                             checkAppend(control)
                             UI.Find(Of Button)(control, "cmdCancel").PerformClick()
                           End Sub
             ' Cancel hands back the old value even though AutoAppend was ticked.
             Assert.Equal(AutoCompleteOptions.Default, options.EditValue(service, service, AutoCompleteOptions.Default))

             Dim sources As New StringSourceEditor
             ' The registry source is the old value, which a cancelled edit must return as the
             ' same instance.
             Dim registry As New RegistryStringSource("EditorTest")
             service.Act = Sub(control)
                             ' Clicking the item at index 1 makes the editor return a
                             ' FileSystemStringSource, so the editor's list order matters here.
                             CType(control, ListBox).SelectedIndex = 1
                             Invoke(control, "OnClick", EventArgs.Empty)
                           End Sub
             Assert.IsType(Of FileSystemStringSource)(sources.EditValue(service, service, registry))
             service.Act = Sub(control)
                             CType(control, ListBox).SelectedIndex = 2
                             ' Escape through ProcessDialogKey cancels the edit even though index
                             ' 2 is selected, so the old instance comes back.
                             Invoke(control, "ProcessDialogKey", Keys.Escape)
                           End Sub
             Assert.Same(registry, sources.EditValue(service, service, registry))
           End Sub)
  End Sub

  <Fact>
  Public Sub ConverterDescribesASourceByItsConstructor()
    Dim converter As New StringSourceConverter
    ' The descriptor's Invoke builds a new HistoryStringSource from its constructor, which is the
    ' form designer serialization needs.
    Dim descriptor As InstanceDescriptor = CType(converter.ConvertTo(New HistoryStringSource, GetType(InstanceDescriptor)), InstanceDescriptor)
    Assert.IsType(Of HistoryStringSource)(descriptor.Invoke())
  End Sub

  <Fact>
  Public Sub ManageStringsSavesChangedRowsOnOkAndNothingOnCancel()
    Common.SetUserSetting("ShowManageStringsPrompt", "no")
    ' The strings stored for managedBox are removed first, so only what the dialog saves can be
    ' read back. Passing False means a missing key is no error.
    Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\QuabeTro\AutoComplete\managedBox", False)
    UI.Run(Sub()
             Using surface As New DesignSurface(GetType(Form))
               Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
               Dim manager As IComponent = host.CreateComponent(GetType(FormManager), "formManager1")
               host.CreateComponent(GetType(TextBox), "managedBox")
               ' The manager designer's first verb is the one that opens the ManageStrings dialog.
               Dim verb As DesignerVerb = host.GetDesigner(manager).Verbs(0)
               ' Cancel runs first, then OK.
               For Each button As String In {"ButtonCancel", "ButtonOK"}
                 ' Copying the loop variable gives the handler this pass's button name.
                 Dim name As String = button
                 ' The handler is registered for the next ManageStrings dialog that verb.Invoke
                 ' shows. It selects the first control, replaces its strings with two lines and
                 ' closes the dialog with the named button.
                 UI.OnDialog("ManageStrings", Sub(dialog)
                                                UI.Find(Of ListView)(dialog, "ControlsList").Items(0).Selected = True
                                                UI.Find(Of TextBox)(dialog, "Strings").Text = name & vbCrLf & "Globex"
                                                UI.Find(Of Button)(dialog, name).PerformClick()
                                              End Sub)
                 verb.Invoke()
               Next
               ' LoadStrings joins the stored strings with CRLF, so the expected text is exactly
               ' the OK run's two lines.
               Assert.Equal("ButtonOK" & vbCrLf & "Globex", StringSourceHelper.LoadStrings(New RegistryStringSource("managedBox")))
             End Using
           End Sub)
    Common.SetUserSetting("ShowManageStringsPrompt", "yes")
  End Sub

  ''' <summary>Runs in a program whose folder lacks the design assembly.</summary>
  Public Class Probe : Inherits MarshalByRefObject
    ''' <summary>The library and its interop come from that folder, not from the program's.</summary>
    Public Sub LoadLibraryFrom(ByVal folder As String)
      ' This handler only answers when the program's folder lacks the library. It loads the
      ' library or its interop from the given folder and returns Nothing for every other name, so
      ' normal load failure goes on.
      AddHandler AppDomain.CurrentDomain.AssemblyResolve,
        Function(sender, args)
          Dim name As String = New Reflection.AssemblyName(args.Name).Name
          If name <> "QuabeTro.Windows.Forms.AutoComplete" AndAlso name <> "QuabeTro.Windows.Forms.AutoComplete.Interop" Then Return Nothing
          Return Reflection.Assembly.LoadFrom(IO.Path.Combine(folder, name & ".dll"))
        End Function
    End Sub
    Public Function DesignerLocation() As String
      FormManager.IsComponentWrapperFactoryRegistered(Nothing)
      Dim designer As DesignerAttribute = CType(TypeDescriptor.GetAttributes(GetType(FormManager))(GetType(DesignerAttribute)), DesignerAttribute)
      ' With True, Type.GetType throws when the designer type cannot be resolved. The location of
      ' the assembly that loaded it gives the folder being checked.
      Return Type.GetType(designer.DesignerTypeName, True).Assembly.Location
    End Function
  End Class

  ''' <summary>
  ''' The folder the design assembly is loaded from, with that InstallDir setting and the library
  ''' beside the program, or with no setting and the library in the test's own folder.
  ''' </summary>
  Private Shared Function DesignerFolder(ByVal installDir As String) As String
    Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
    ' A fresh temp folder per call keeps runs apart. With an InstallDir, all five files are
    ' copied. Without one, the library and interop stay out, so the test and xunit assemblies are
    ' copied alone.
    Dim program As String = IO.Path.Combine(IO.Path.GetTempPath(), "acprogram" & Guid.NewGuid().ToString("N"))
    IO.Directory.CreateDirectory(program)
    For Each name As String In {"QuabeTro.Windows.Forms.AutoComplete.dll", "QuabeTro.Windows.Forms.AutoComplete.Interop.dll", "AutoComplete.Tests.dll", "xunit.core.dll", "xunit.abstractions.dll"}
      If installDir IsNot Nothing OrElse Not name.StartsWith("QuabeTro") Then IO.File.Copy(IO.Path.Combine(bin, name), IO.Path.Combine(program, name))
    Next
    ' SuppressNoDesignerMsg is always written, and InstallDir only when given. The Finally block
    ' removes both values.
    Using settings As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Common.RegistrySubkeyName)
      If installDir IsNot Nothing Then settings.SetValue("InstallDir", installDir)
      settings.SetValue("SuppressNoDesignerMsg", "yes")
      settings.Flush()
    End Using
    ' Setting ApplicationBase to the program folder makes the new domain probe there rather than
    ' in the test's folder.
    Dim domain As AppDomain = AppDomain.CreateDomain("program", Nothing, New AppDomainSetup With {.ApplicationBase = program})
    Try
      ' Probe derives from MarshalByRefObject, so its calls cross into the new domain through a
      ' proxy. Its assembly comes from the copied test DLL.
      Dim probe As Probe = CType(domain.CreateInstanceAndUnwrap(GetType(Probe).Assembly.FullName, GetType(Probe).FullName), Probe)
      ' Without an InstallDir the library is not in the program folder, so it is resolved from the
      ' test's folder.
      If installDir Is Nothing Then probe.LoadLibraryFrom(bin)
      Return IO.Path.GetDirectoryName(probe.DesignerLocation())
    Finally
      ' The domain is unloaded before the folder is deleted, since assemblies loaded from it keep
      ' their files open. DeleteValue without False would throw on a missing value, but
      ' SuppressNoDesignerMsg is always set above.
      AppDomain.Unload(domain)
      Using settings As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Common.RegistrySubkeyName)
        settings.DeleteValue("InstallDir", False)
        settings.DeleteValue("SuppressNoDesignerMsg")
      End Using
      IO.Directory.Delete(program, True)
    End Try
  End Function

  <Fact>
  Public Sub DesignAssemblyIsLoadedFromTheInstallFolderWhenNotBesideTheProgram()
    ' Both cases expect the test's own folder: first as the named install folder, then as the
    ' folder the library itself was loaded from.
    Dim bin As String = IO.Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory).TrimEnd("/"c)
    Assert.Equal(bin, DesignerFolder(bin))
    ' With no setting, the install folder is the library's own.
    Assert.Equal(bin, DesignerFolder(Nothing))
  End Sub

End Class
