' Keeps an in-memory list of non-empty, unique strings backed by a text file holding one string
' per line. Load passes each file line through AddString, so blank and repeated lines are dropped.
' Save rewrites the whole file from the list in insertion order.
Option Compare Text
Option Strict On
Option Explicit On

Imports QuabeTro.Windows.Forms.AutoComplete
Imports System.IO
Imports System.Collections.Specialized

''' <summary>
''' Custom class that demonstrates how to use QuabeTro.Windows.Forms.AutoComplete.FormManager
''' with a text file as a source for AutoComplete strings.
''' </summary>
Public Class TextFileStringSource
	Implements IStringSource
	Private _FileName As String
	Private _Strings As StringCollection

	Public Sub New(ByVal fileName As String)
		If fileName Is Nothing Then
			Throw New ArgumentNullException("fileName")
		End If
		_FileName = fileName
		_Strings = New StringCollection
	End Sub

	Public Sub AddString(ByVal s As String) Implements IStringSource.AddString
		' StringCollection.Contains compares case-sensitively, so "Apple" and "apple" are both
		' kept.
		If s Is Nothing OrElse s.Length = 0 OrElse _Strings.Contains(s) Then Return
		_Strings.Add(s)
	End Sub

	Public ReadOnly Property Count() As Integer Implements IStringSource.Count
		Get
			Return _Strings.Count
		End Get
	End Property

	Public ReadOnly Property Item(ByVal index As Integer) As String Implements IStringSource.Item
		Get
			Return _Strings(index)
		End Get
	End Property

	Public Sub RemoveString(ByVal s As String) Implements IStringSource.RemoveString
		_Strings.Remove(s)
	End Sub

	Public Sub Load() Implements IStringSource.Load
		' A missing file leaves the list unchanged rather than failing, and strings already in the
		' list are never cleared.
		If Not File.Exists(_FileName) Then Return
		Dim sr As StreamReader = New StreamReader(_FileName)
		Try
			Dim line As String = sr.ReadLine()
			Do While Not line Is Nothing
				Me.AddString(line)
				line = sr.ReadLine
			Loop
		Finally
			sr.Close()
		End Try
	End Sub

	Public Sub Save() Implements IStringSource.Save
		' Passing False overwrites the file instead of appending, and creates it if it does not
		' exist.
		Dim sw As StreamWriter = New StreamWriter(_FileName, False)
		Try
			Dim e As StringEnumerator = _Strings.GetEnumerator()
			Do While e.MoveNext
				sw.WriteLine(e.Current)
			Loop
		Finally
			sw.Close()
		End Try
	End Sub
End Class
