' Shows a drop-down of check boxes for AutoCompleteOptions in the property grid and returns the
' new flags only when OK is pressed. EditValue gets the drop-down service from the context and
' keeps it in a field, so that OnButtonPressed can close the drop-down when the control raises
' ButtonPressed. DropDownControl waits until the drop-down closes. The control's OK flag then
' picks either its rebuilt Options or the incoming value.
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.ComponentModel

''' <summary>
''' Éditeur d'options de source de liste.
''' </summary>
Public Class OptionsEditor

	Inherits UITypeEditor

#Region " Private Members "

	' Service d'édition.
	Private _EditorService As IWindowsFormsEditorService

#End Region

#Region " Public Methods "

	Public Overrides Function GetEditStyle( _
		ByVal context As System.ComponentModel.ITypeDescriptorContext _
		) As System.Drawing.Design.UITypeEditorEditStyle

		Return UITypeEditorEditStyle.DropDown
	End Function

	Public Overrides Function EditValue( _
		ByVal context As System.ComponentModel.ITypeDescriptorContext, _
		ByVal provider As System.IServiceProvider, _
		ByVal value As Object) As Object

		_EditorService = _
			DirectCast(context.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

		If _EditorService IsNot Nothing Then

			Using control As OptionsEditorControl = _
				New OptionsEditorControl(CType(value, AutoCompleteOptions))

				' Both OK and Cancel raise ButtonPressed, so the handler only closes the
				' drop-down; which button was pressed is read from control.OK afterwards.
				AddHandler control.ButtonPressed, _
					AddressOf OnButtonPressed

				' Drop down la liste.
				_EditorService.DropDownControl(control)

				' Closing by clicking away raises no event, so OK stays False and the value comes
				' back unchanged.
				If control.OK Then
					Return control.Options
				Else
					Return value
				End If
			End Using

		End If

		' Without a drop-down service the value stays as it is.
		Return value

	End Function

	Private Sub OnButtonPressed(ByVal sender As Object, ByVal e As EventArgs)

		Try

			If _EditorService IsNot Nothing Then
				_EditorService.CloseDropDown()
			End If

			RemoveHandler DirectCast(sender, OptionsEditorControl).ButtonPressed, _
				AddressOf OnButtonPressed

		Catch exc As Exception

			If Common.Switch.TraceError Then
				Trace.WriteLine(exc.ToString, "AutoComplete")
			End If

		End Try

	End Sub

#End Region

End Class
