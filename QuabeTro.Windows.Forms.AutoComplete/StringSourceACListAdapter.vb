Option Compare Text
Option Strict On


Imports System.Runtime.InteropServices


''' <summary>
''' Provides a vehicle for clients to bring their own string
''' list to the playing field.
''' </summary>
''' <remarks>
''' The basic idea here is that we will implement a predefined
''' <see cref="UCOMIEnumString"/> interface which internally calls
''' into the consumer's string list.
''' <para>This class implements COM <c>IEnumString</c> interface
''' used by AutoComplete API.</para>
''' </remarks>
Friend Class StringSourceACListAdapter : Implements UCOMIEnumString, Interop.IACList


#Region " UnsafeNativeMethods.IEnumString Implementation "

  ''' <summary>
  ''' The clone shares the same source but copies the position, so it continues from the same item
  ''' and then advances independently.
  ''' </summary>
  Public Sub Clone(ByRef ppenum As UCOMIEnumString) Implements UCOMIEnumString.Clone
    ppenum = New StringSourceACListAdapter(_Source)
    DirectCast(ppenum, StringSourceACListAdapter)._Current = _Current
  End Sub

  Public Function [Next](ByVal celt As Integer, <Out()> ByVal rgelt() As String, <Out()> ByRef pceltFetched As Integer) As Integer Implements UCOMIEnumString.Next
    Try
      Dim returned As Integer

      ' Example: Count 10, _Current 7, celt 5 copies 3 strings, sets pceltFetched to 3 and
      ' returns 1. It returns 0 only when exactly celt strings were filled.
      pceltFetched = 0
      returned = _Source.Count - _Current
      If returned > 0 Then
        If returned > celt Then returned = celt

        Dim i As Integer
        For i = 0 To returned - 1
          rgelt(i) = _Source(_Current)
          _Current += 1
          pceltFetched += 1
        Next
      End If

      If returned = celt Then
        Return 0
      Else
        Return 1
      End If
    Catch ex As System.Exception
      If Common.Switch.TraceError Then _
        System.Diagnostics.Trace.WriteLine(ex.ToString(), "AutoComplete")
      ' Fewer than celt strings were filled; pceltFetched counts those that were.
      Return 1
    End Try
  End Function

  Public Function Reset() As Integer Implements UCOMIEnumString.Reset
    'Sets the enumeration sequence to the beginning.

    _Current = 0
    Return 0
  End Function

  Public Function Skip(ByVal celt As Integer) As Integer Implements UCOMIEnumString.Skip
    ' Skipping past the end clamps to Count, so the next call to Next yields nothing.
    _Current += celt
    If _Current > _Source.Count Then _Current = _Source.Count
    Return 0
  End Function

#End Region


#Region "UnsafeNativeMethods.IACList Implementation "

  ''' <summary>
  ''' Nothing to expand, because every string comes from _Source.
  ''' </summary>
  Public Sub Expand(ByVal pszExpand As String) Implements Interop.IACList.Expand
  End Sub

#End Region


#Region "IEnumString / IACList Implementation "

  Private _Source As IStringSource
  Private _Current As Integer


#Region " Ctor "

  Public Sub New(ByVal source As IStringSource)
    If (source Is Nothing) Then _
      Throw New System.ArgumentNullException("source")
    _Source = source
  End Sub

#End Region


#Region " Operations "

  ''' <summary>
  ''' Rewinds after swapping the source so the old position cannot index into the new list.
  ''' </summary>
  Public Sub Reset(ByVal source As IStringSource)
    If (source Is Nothing) Then _
      Throw New System.ArgumentNullException("source")
    _Source = source
    Reset()
  End Sub

#End Region


#End Region

End Class
