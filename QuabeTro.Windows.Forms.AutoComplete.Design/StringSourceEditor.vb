' Shows a property-grid drop-down for picking one of four string-source kinds. EditValue opens a
' StringSourceListBox holding a new instance of each kind, with the item of the current value's
' type preselected. Enter, Escape or a click on an item raises an event. ProcessKeyPressed then
' records whether the choice was accepted and closes the drop-down. After DropDownControl returns,
' the selected instance is returned only when the choice was accepted; otherwise the incoming
' value is kept.
#Region " Imports "

Imports System
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Windows.Forms
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom

#End Region

''' <summary>
''' Éditeur de string source.
''' </summary>
Public NotInheritable Class StringSourceEditor

	Inherits UITypeEditor

#Region " Private Members "

	' Service d'édition.
	Private _editorService As IWindowsFormsEditorService

	' Indique que le enter a été pressé.
	Private _EnterPressed As Boolean

#End Region

	Public Overrides Function GetEditStyle( _
		ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle

		Return UITypeEditorEditStyle.DropDown

	End Function

	Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
				  ByVal provider As System.IServiceProvider, _
				  ByVal value As Object) As Object

		_editorService = _
			DirectCast(context.GetService( _
				GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

		If _editorService IsNot Nothing Then

			Using selector As New StringSourceListBox(value)

				AddHandler selector.EnterPressed, AddressOf OnEnterPressed
				AddHandler selector.EscapePressed, AddressOf OnEscapePressed

				' This field survives between edits, so it is cleared here. Closing by clicking
				' away raises no event and must count as a cancel.
				_EnterPressed = False

				' Drop down la liste.
				_editorService.DropDownControl(selector)

				' Detached once the drop-down has closed, so later events from the list box no
				' longer reach this editor.
				RemoveHandler selector.EnterPressed, AddressOf OnEnterPressed
				RemoveHandler selector.EscapePressed, AddressOf OnEscapePressed

				If _EnterPressed Then

					' The list's own instance is returned, not the input. For example, Enter on a
					' preselected HistoryStringSource returns a fresh HistoryStringSource.
					If selector.SelectedItem Is Nothing Then
						' Pas d'item sélectionné -> la source ne change pas.
						Return value
					Else
						' Sélection -> retour de l'objet.
						Return selector.SelectedItem
					End If

				Else
					' Annulation -> retour de la source d'entrée.
					Return value
				End If
			End Using

		End If

		' Without a drop-down service the source stays as it is.
		Return value

	End Function

	Private Sub OnEnterPressed(ByVal sender As Object, ByVal e As EventArgs)

		ProcessKeyPressed(True)

	End Sub

	Private Sub OnEscapePressed(ByVal sender As Object, ByVal e As EventArgs)

		ProcessKeyPressed(False)

	End Sub

	Private Sub ProcessKeyPressed(ByVal enterKey As Boolean)

		Try

			' The flag is set before closing, so it is in place when DropDownControl returns in
			' EditValue.
			_EnterPressed = enterKey

			_editorService.CloseDropDown()

		Catch exc As Exception

			If Common.Switch.TraceError Then
				Trace.WriteLine(exc.ToString, "AutoComplete")
			End If

		End Try

	End Sub

#Region " Private class StringSourceListBox "

	Private NotInheritable Class StringSourceListBox

		Inherits ListBox

		Public Event EscapePressed As EventHandler
		Public Event EnterPressed As EventHandler
		Private _selectedSource As Object

		Public Sub New(ByVal selectedSource As Object)

			_selectedSource = selectedSource

			Me.BorderStyle = BorderStyle.None

		End Sub

		Protected Overrides Sub CreateHandle()
			MyBase.CreateHandle()
			' Each entry is a new default instance; the registry source is built with an empty
			' string.
			Me.Items.Add(New RegistryStringSource(String.Empty))
			Me.Items.Add(New FileSystemStringSource)
			Me.Items.Add(New HistoryStringSource)
			Me.Items.Add(New MostRecentlyUsedStringSource)

			If _selectedSource IsNot Nothing Then
				SelectStringSource(_selectedSource)
			End If

		End Sub

		Private Sub SelectStringSource(ByVal source As Object)

			' Items are matched by exact runtime type. A source whose type is not listed leaves
			' nothing selected, and Enter then returns the input unchanged.
			For Each item As Object In Me.Items
				If item.GetType().Equals(source.GetType()) Then
					Me.SelectedItem = item
					Exit For
				End If
			Next

		End Sub

		Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

			Try

				' Escape and Enter are consumed here by returning True. All other keys go to the
				' base handling.
				If keyData = Keys.Escape Then

					RaiseEvent EscapePressed(Me, EventArgs.Empty)

					Return True
				ElseIf keyData = Keys.Enter Then

					RaiseEvent EnterPressed(Me, EventArgs.Empty)

					Return True
				Else

					Return MyBase.ProcessDialogKey(keyData)

				End If

			Catch exc As Exception

				If Common.Switch.TraceError Then
					Trace.WriteLine(exc.ToString, "AutoComplete")
				End If

			End Try

		End Function

		Protected Overrides Sub OnClick(ByVal e As EventArgs)

			MyBase.OnClick(e)

			' A click on an item counts as Enter. A click that leaves no selection (index -1) does
			' not close the list.
			If Me.SelectedIndex >= 0 Then
				RaiseEvent EnterPressed(Me, e)
			End If

		End Sub

	End Class

#End Region

End Class
