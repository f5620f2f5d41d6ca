''' <summary>A source of fixed strings, as a program of its own would write one.</summary>
Public Class ListSource : Implements IStringSource
  ''' <summary>
  ''' The strings are public, so tests can seed and read them. Load and Save touch no storage and
  ''' only count their calls.
  ''' </summary>
  Public ReadOnly Strings As New List(Of String)
  Public Loaded, Saved As Integer
  Public Sub New(ByVal ParamArray strings() As String)
    Me.Strings.AddRange(strings)
  End Sub
  Public Sub Load() Implements IStringSource.Load
    Loaded += 1
  End Sub
  Public Sub Save() Implements IStringSource.Save
    Saved += 1
  End Sub
  Public Sub AddString(ByVal s As String) Implements IStringSource.AddString
    ' Nothing equals "" in a VB string comparison, so both Nothing and empty strings are skipped.
    ' Duplicates are kept.
    If s <> "" Then Strings.Add(s)
  End Sub
  Public Sub RemoveString(ByVal s As String) Implements IStringSource.RemoveString
    ' Only the first matching string is removed.
    Strings.Remove(s)
  End Sub
  Public ReadOnly Property Count As Integer Implements IStringSource.Count
    Get
      Return Strings.Count
    End Get
  End Property
  Default Public ReadOnly Property Item(ByVal index As Integer) As String Implements IStringSource.Item
    Get
      Return Strings(index)
    End Get
  End Property
End Class
