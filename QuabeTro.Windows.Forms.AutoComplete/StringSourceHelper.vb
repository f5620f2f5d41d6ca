Option Compare Text

Imports System.Text

Public NotInheritable Class StringSourceHelper

  Private Sub New()
  End Sub

  ''' <summary>
  ''' Strings are joined with CRLF and there is no trailing separator. For example, "a" and "b"
  ''' give "a" &amp; vbCrLf &amp; "b". The source is loaded first.
  ''' </summary>
  Public Shared Function LoadStrings(ByVal source As IStringSource) As String
    If source Is Nothing Then
      Return ""
    End If
    source.Load()
    Dim result As New StringBuilder
    For index As Integer = 0 To source.Count - 1
      If index > 0 Then
        result.Append(vbCrLf)
      End If
      result.Append(source(index))
    Next
    Return result.ToString()
  End Function

  Public Shared Sub SaveStrings(ByVal source As IStringSource, ByVal strings As String)
    If source Is Nothing Then
      Return
    End If
    ' The loop ends only if RemoveString lowers Count.
    Do While source.Count > 0
      source.RemoveString(source(0))
    Loop
    ' Lines end with CRLF, or with LF as a text box under Mono gives them. An empty string
    ' splits into one empty element, so it adds one empty string. A trailing line end likewise
    ' adds an empty last line.
    Dim lines As String() = Split(Replace(strings, vbCrLf, vbLf), vbLf)
    For Each line As String In lines
      source.AddString(line)
    Next
    source.Save()
  End Sub

End Class
