' Supplies the native ACLMRU COM list as a string source, with ToString giving its display name.
Option Compare Text
Option Strict On


''' <summary>
''' Provides a most recently used (MRU) string list.
''' </summary>
<System.ComponentModel.TypeConverter("QuabeTro.Windows.Forms.AutoComplete.Design.StringSourceConverter, QuabeTro.Windows.Forms.AutoComplete.Design, Version=1.0.8.0, Culture=neutral, PublicKeyToken=351c1e2b8552ee8a")> _
Public NotInheritable Class MostRecentlyUsedStringSource : Inherits SystemStringSourceBase

#Region " System.Object Overrides "

  Public Overrides Function ToString() As String
    Return "MRU Files"
  End Function

#End Region


#Region " SystemStringSourceBase Overrides "

  Friend Overrides Function CreateList() As Interop.IACList
    Try
      Return New Interop.ACLMRU
    Catch ex As System.Exception
      ' If creating the COM object fails, the error is traced when error tracing is on. The
      ' function then falls through and returns Nothing to the caller.
      If Common.Switch.TraceError Then _
        System.Diagnostics.Trace.WriteLine(ex.ToString(), "AutoComplete")
    End Try
  End Function

#End Region

End Class
