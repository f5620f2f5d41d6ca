Imports System.ComponentModel

''' <summary>
''' Instances come from ComponentManager.Create and are disposed when the wrapped component is
''' disposed.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Interface IComponentManager
  Inherits IDisposable, ISupportInitialize

  ReadOnly Property Component() As System.ComponentModel.IComponent
  Property Enabled() As Boolean
  Property Options() As AutoCompleteOptions
  ''' <summary>
  ''' Reads as Nothing when no source is set; assigning Nothing clears it.
  ''' </summary>
  Property StringSource() As Object
  Property [Namespace]() As String
  ''' <summary>
  ''' At run time, the next change to Options, Enabled or StringSource rebuilds the released
  ''' support.
  ''' </summary>
  Sub ReleaseAutoComplete()
  ' <summary>
  ' Updates the string source (in-place) with the current text of the component.
  ' </summary>
  ' <remarks>
  ' Only works if the <see cref="StringSource"/> property is a IStringSource implmentation.
  ' </remarks>
  Sub UpdateStringSource()

  Event Disposed As EventHandler

End Interface
