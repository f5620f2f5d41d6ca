Imports System.ComponentModel

''' <summary>
''' This is an interface for wrapping both System.Control and Developer Express Controls.
''' We need the text for autoComplete to parse out the fragment that we wish to complete.
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never)>
Public Interface IControlText
    ''' <summary>
    ''' the current text in the Edit Control.
    ''' </summary>
    ''' <returns>
    ''' the current text as a string.
    ''' </returns>
    ReadOnly Property Text() As String
End Interface
