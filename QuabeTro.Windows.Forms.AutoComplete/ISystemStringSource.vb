''' <summary>
''' A string source whose strings come from a list of the Windows shell rather than from an
''' IStringSource.
''' </summary>
Friend Interface ISystemStringSource

  ''' <summary>
  ''' Creates a new shell list, or returns Nothing when creation fails.
  ''' </summary>
  Function CreateList() As Interop.IACList

End Interface
