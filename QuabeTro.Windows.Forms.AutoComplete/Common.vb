' Shared constants for tracing, the factory configuration key and a registry path. Also reads and
' writes per-user string settings under that path in HKEY_CURRENT_USER. GetUserSetting and
' SetUserSetting both go through one registry key, opened on first use and kept afterwards, and
' turn every failure into a traced message instead of an exception. A separate internal class
' supplies the trace switch once, on demand, and Common.Switch exposes it.
Imports Microsoft.Win32

''' <include file='AutoCompleteDoc.xml' path='doc/class[@name="Common"]/*'/>
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public NotInheritable Class Common

  ''' <summary>
  ''' The private constructor keeps the class from being instantiated, so it is used only through
  ''' its shared members.
  ''' </summary>
  Private Sub New()
  End Sub

  Friend Const DesignAssemblyPartialNameLowerCase As String = "quabetro.windows.forms.autocomplete.design"
  Friend Const DesignerAssemblyName As String = "QuabeTro.Windows.Forms.AutoComplete.Design, Version=1.0.8.0, Culture=neutral, PublicKeyToken=351c1e2b8552ee8a"

  ''' <include file='AutoCompleteDoc.xml' path='doc/field[@name="AutoComplete_TraceCategory"]/*'/>
  Public Const TraceCategory As String = "AutoComplete"

  ''' <include file='AutoCompleteDoc.xml' path='doc/field[@name="AutoComplete_TraceSwitchName"]/*'/>
  Public Const TraceSwitchName As String = "AutoComplete"

  ''' <include file='AutoCompleteDoc.xml' path='doc/field[@name="AutoComplete_DesignerCategory"]/*'/>
  Public Const DesignerCategory As String = "AutoComplete"

  ''' <include file='AutoCompleteDoc.xml' path='doc/field[@name="AutoComplete_ComponentWrapperFactoriessAppSettingsKey"]/*'/>
  Public Const ComponentWrapperFactoriessAppSettingsKey As String = "AutoCompleteComponentWrapperFactories"

  ''' <include file='AutoCompleteDoc.xml' path='doc/field[@name="AutoComplete_RegistrySubkeyName"]/*'/>
  Public Const RegistrySubkeyName As String = "Software\QuabeTro\AutoComplete"


  ''' <include file='AutoCompleteDoc.xml' path='doc/property[@name="AutoComplete_Switch"]/*'/>
  Public Shared ReadOnly Property Switch() As System.Diagnostics.TraceSwitch
    Get
      ' Returns the single lazily created switch, so every caller shares one trace level.
      Return AutoCompleteTraceSwitch.Switch
    End Get
  End Property

  ''' <include file='AutoCompleteDoc.xml' path='doc/members[@name="AutoComplete_GetUserSetting"]/*'/>
  Public Shared Function GetUserSetting(ByVal name As String, ByVal defaultValue As String) As String
    ' Any failure returns defaultValue after tracing, for example when the key cannot be created
    ' or CStr cannot convert the stored value. A missing value also yields defaultValue, through
    ' GetValue's second argument.
    Try
      Return CStr(UserRegKey.GetValue(name, defaultValue))
    Catch exc As Exception
      If Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), TraceSwitchName)
      End If
      Return defaultValue
    End Try
  End Function

  ''' <include file='AutoCompleteDoc.xml' path='doc/members[@name="AutoComplete_SetUserSetting"]/*'/>
  Public Shared Sub SetUserSetting(ByVal name As String, ByVal value As String)
    ' A failure to write is traced only; the caller gets no error and the value is simply not
    ' stored.
    Try
      UserRegKey.SetValue(name, value)
    Catch exc As Exception
      If Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), TraceSwitchName)
      End If
    End Try
  End Sub

  Private Shared ReadOnly Property UserRegKey() As RegistryKey
    Get
      ' The Static local survives between calls, so the key is opened once and reused.
      ' CreateSubKey opens the subkey if it exists and creates it otherwise.
      Static _UserRegKey As RegistryKey
      If _UserRegKey Is Nothing Then
        _UserRegKey = Registry.CurrentUser.CreateSubKey(RegistrySubkeyName)
      End If
      Return _UserRegKey
    End Get
  End Property

End Class

' Internal trace switch initialized on demand.
Friend NotInheritable Class AutoCompleteTraceSwitch
  Inherits System.Diagnostics.TraceSwitch

  Private Shared _Instance As AutoCompleteTraceSwitch

  Private Sub New()
    ' Switch name and description both come from the same "AutoComplete" constants, so the
    ' configured switch name must match TraceSwitchName.
    MyBase.New(Common.TraceSwitchName, Common.TraceCategory)
  End Sub

  Public Shared ReadOnly Property Switch() As AutoCompleteTraceSwitch
    Get
      ' Double-checked creation: the unlocked test skips the lock once the instance exists, and
      ' the second test inside the lock stops two threads from both creating one.
      If _Instance Is Nothing Then
        SyncLock GetType(AutoCompleteTraceSwitch)
          If _Instance Is Nothing Then _Instance = New AutoCompleteTraceSwitch
        End SyncLock
      End If
      Return _Instance
    End Get
  End Property

End Class
