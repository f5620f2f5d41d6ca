''' <summary>
''' A class implementing this interface provides a string source to the manager.
''' The goal is to allow many different string sources.
''' 
''' The Manager can manage a single serviceComponent that exposes an interface derived
''' from this type.
''' </summary>
''' <remarks>an example is a SQLServerAutoCompleteStringSource component.</remarks>
Public Interface IStringSource
    ''' <summary>
    ''' Causes the string source to prepare itself for providing strings
    ''' </summary>
    Sub Load()

    ''' <summary>
    ''' Causes the string source to record those strings which have been added
    ''' </summary>
    Sub Save()
    ''' <summary>
    ''' Adds a string to the string source
    ''' </summary>
    Sub AddString(s As String)

    ''' <summary>
    ''' Removes a string from the string source
    ''' </summary>
    Sub RemoveString(s As String)

    ''' <returns>the number of strings avaialabel to aid in choosing strings</returns>
    ReadOnly Property Count() As Integer

    ''' <returns>the string at the given index, from 0 to Count - 1</returns>
    Default ReadOnly Property Item(index As Integer) As String

End Interface
