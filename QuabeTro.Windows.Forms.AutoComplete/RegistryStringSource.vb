' Keeps the value names of one registry key as a case-insensitive, sorted string list. Load
' replaces the in-memory list with the names found in the key. AddString and RemoveString change
' only memory and record pending additions and removals. Save writes those pending changes to the
' key, deletions first. Values are written with empty data, so only the names carry the strings.
Option Compare Text
Option Strict On


Imports Microsoft.Win32


''' <summary>
''' Provides a string source consisting of strings stored in the 
''' Windows Registry. Once these items are changed,
''' the caller must Save to commit the changes to the Windows
''' Registry.
''' </summary>
Public NotInheritable Class RegistryStringSource : Implements IStringSource


#Region " IStringSource Implementation "

  Private Sub IStringSource_Load() Implements IStringSource.Load
    Dim regKey As RegistryKey = Nothing
    Try
      ' Reloading discards any unsaved additions and removals.
      _List.Clear()
      _ListToAdd.Clear()
      _ListToRemove.Clear()

      ' CreateSubKey opens the key or creates it when it is missing, so Load also works on a first
      ' run.
      regKey = _BaseKey.CreateSubKey(_SubkeyName)

      Dim keyNames As String() = regKey.GetValueNames()
      Dim keyName As String
      For Each keyName In keyNames
        If Not _List.ContainsKey(keyName) Then
          _List.Add(keyName, Nothing)
        End If
      Next keyName

    Finally
      If Not regKey Is Nothing Then
        regKey.Close()
      End If

    End Try
  End Sub

  Private Sub IStringSource_Save() Implements IStringSource.Save
    Dim regKey As RegistryKey = Nothing
    Try
      regKey = _BaseKey.CreateSubKey(_SubkeyName)

      Dim keyName As String
      ' Deletions run before additions, so a string that is removed and then added back before
      ' Save ends up present. DeleteValue ignores names that are already gone.
      For Each keyName In _ListToRemove
        regKey.DeleteValue(keyName, False)
      Next

      _ListToRemove.Clear()

      Dim value As String = String.Empty
      For Each keyName In _ListToAdd
        regKey.SetValue(keyName, value)
      Next

      _ListToAdd.Clear()

    Finally
      If Not regKey Is Nothing Then
        regKey.Close()
      End If

    End Try
  End Sub

  Private Sub IStringSource_AddString(ByVal s As String) Implements IStringSource.AddString
    ' Null strings, empty strings and case-insensitive duplicates are ignored; for example, with
    ' "Abc" stored, adding "ABC" does nothing.
    If (Not s Is Nothing) AndAlso (s.Length > 0) AndAlso Not _List.ContainsKey(s) Then
      _List.Add(s, Nothing)
      _ListToAdd.Add(s)
    End If
  End Sub

  Private Sub IStringSource_RemoveString(ByVal s As String) Implements IStringSource.RemoveString
    ' The lookup is case-insensitive. GetKey supplies the stored casing so that the case-sensitive
    ' ArrayList.Remove can find the pending addition.
    If _List.ContainsKey(s) Then
      ' A string added since the last Load or Save is not written by Save either.
      _ListToAdd.Remove(_List.GetKey(_List.IndexOfKey(s)))
      _List.Remove(s)
      _ListToRemove.Add(s)
    End If
  End Sub

  Private ReadOnly Property IStringSource_Item(ByVal index As Integer) As String Implements IStringSource.Item
    Get
      ' Indexes follow the sorted, case-insensitive order of the list, not the order in which
      ' strings were added.
      Return CStr(_List.GetKey(index))
    End Get
  End Property

  Private ReadOnly Property IStringSource_Count() As Integer Implements IStringSource.Count
    Get
      Return _List.Count
    End Get
  End Property

#End Region


#Region " Overrides "

  Public Overrides Function ToString() As String
    Return "Registry"
  End Function

#End Region


#Region " Construction & Destruction "

  ''' <summary>
  ''' Passing Nothing makes the namespace "\", which leaves the default subkey ending in a
  ''' backslash.
  ''' </summary>
  Public Sub New()
    Me.New(Nothing)

  End Sub

  Public Sub New(ByVal [namespace] As String)
    If [namespace] Is Nothing Then [namespace] = String.Empty
    ' A leading backslash is added when it is missing. Example: "MyApp" gives
    ' "Software\QuabeTro\AutoComplete\MyApp" under the current user.
    If [namespace].IndexOf("\"c) <> 0 Then [namespace] = "\" & [namespace]
    _SubkeyName = "Software\QuabeTro\AutoComplete" & [namespace]

    _BaseKey = Registry.CurrentUser
  End Sub

  Public Sub New(ByVal baseKey As RegistryKey, ByVal subkey As String)
    MyBase.New()

    If baseKey Is Nothing Then Throw New System.ArgumentNullException("baseKey")
    If subkey Is Nothing Then subkey = ""

    _BaseKey = baseKey
    _SubkeyName = subkey
  End Sub

#End Region


#Region " Operations "

  Friend Function ToTraceString() As String
    ' RegistryKey.ToString gives the key's name, so this produces the full path for trace output.
    Return String.Format("{0}\{1}", _BaseKey, _SubkeyName)
  End Function

#End Region


#Region " Data "

  Private _BaseKey As RegistryKey
  Private _SubkeyName As String

  ''' <summary>
  ''' Used as a sorted set: the keys are the strings, and every value is Nothing.
  ''' </summary>
  Private _List As New SortedList(New System.Collections.CaseInsensitiveComparer())
  Private _ListToAdd As New ArrayList
  Private _ListToRemove As New ArrayList

#End Region

End Class
