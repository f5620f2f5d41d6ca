Option Compare Text
Option Strict On


''' <summary>
''' Provides the base functionality for built-in string sources.
''' </summary>
Public MustInherit Class SystemStringSourceBase : Implements ISystemStringSource

  ''' <summary>
  ''' The derived classes here create a new shell list on each call and return Nothing when
  ''' creation fails.
  ''' </summary>
  Friend MustOverride Function CreateList() As Interop.IACList Implements ISystemStringSource.CreateList

End Class
