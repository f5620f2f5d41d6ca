Imports System.ComponentModel

''' <summary>
''' This support interface provides something with only an underlying handle Win32Control.
''' This is only for those which are System controls that do not implement the IControlText
''' interface, namely System Components
''' </summary>
<EditorBrowsable(EditorBrowsableState.Never)>
Public Interface IContainsSystemEditControl
    ''' <summary>
    ''' the HWND for the edit instance edit Control.
    ''' </summary>
    ReadOnly Property Handle As System.IntPtr
End Interface
