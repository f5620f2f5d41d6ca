' Supplies the shell's file-system autocomplete list as a string source. CreateList creates the
' native ACListISF COM object and returns it; ToString gives the display name. If creation throws,
' the error is traced when error tracing is on and Nothing is returned.
Option Compare Text
Option Strict On


''' <summary>
''' Provides a string source consisting of the same strings as the
''' Windows shell namespace can provide.
''' </summary>
<System.ComponentModel.TypeConverter("QuabeTro.Windows.Forms.AutoComplete.Design.StringSourceConverter, QuabeTro.Windows.Forms.AutoComplete.Design, Version=1.0.8.0, Culture=neutral, PublicKeyToken=351c1e2b8552ee8a")> _
Public NotInheritable Class FileSystemStringSource : Inherits SystemStringSourceBase

#Region " System.Object Overrides "

  Public Overrides Function ToString() As String
    Return "File System"
  End Function

#End Region


#Region " SystemStringSourceBase Overrides "

  Friend Overrides Function CreateList() As Interop.IACList
    Try
      Dim list As Interop.IACList = New Interop.ACListISF
      ' The option value 16 is set only when the object also supports IACList2; otherwise the
      ' object keeps its default options.
      If TypeOf list Is Interop.IACList2 Then
        Dim list2 As Interop.IACList2 = DirectCast(list, Interop.IACList2)
        list2.SetOptions(Convert.ToUInt32(16))
      End If

      Return list
    Catch ex As System.Exception
      If Common.Switch.TraceError Then _
        System.Diagnostics.Trace.WriteLine(ex.ToString(), "AutoComplete")
    End Try
  End Function

#End Region

End Class
