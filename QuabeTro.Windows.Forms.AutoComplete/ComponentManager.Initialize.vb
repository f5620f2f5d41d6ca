Partial Friend NotInheritable Class ComponentManager

  ''' <summary>
  ''' Attaches the shell object to the wrapper's edit control with the current list, options and
  ''' Enabled flag. Reading the handle may create it, and the HandleCreated raised then is ignored
  ''' while _InitializingAutoCompleteObject is set. A zero handle or a failure gives False.
  ''' </summary>
  Private Function InitializeAutoCompleteObject() As Boolean
    _InitializingAutoCompleteObject = True
    Try
      Dim handle As IntPtr = _Wrapper.GetEditControlHandle()
      If handle.Equals(IntPtr.Zero) Then
        If Common.Switch.TraceVerbose Then
          Trace.WriteLine(GetType(ComponentManager).Name & ".InitializeAutoCompleteObject: no edit control handle", "AutoComplete")
        End If
        Return False
      End If
      _AutoCompleteObject.Init(handle, _AutoCompleteList, Nothing, Nothing)
      _AutoCompleteObject.SetOptions(_Options)
      _AutoCompleteObject.Enable(Convert.ToInt32(_Enabled))
      _AutoCompleteObjectInitalized = True
      Return True
    Catch exc As Exception
      If Common.Switch.TraceError Then
        Trace.WriteLine(exc.ToString(), "AutoComplete")
      End If
      Return False
    Finally
      _InitializingAutoCompleteObject = False
    End Try
  End Function

End Class
