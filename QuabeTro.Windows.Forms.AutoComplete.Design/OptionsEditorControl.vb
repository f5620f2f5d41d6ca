Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' Control d'édition des options de création de sources de liste.
''' </summary>
Friend NotInheritable Class OptionsEditorControl

#Region " Private Members "

	' Liste des options.
	Private _Options As AutoCompleteOptions

	' Si le bouton OK est cliqué.
	Private _OkPressed As Boolean

#End Region

#Region " Event Declarations "

	Public Event ButtonPressed(ByVal sender As Object, _
		ByVal e As EventArgs)

#End Region

#Region " Constructors "

	''' <summary>
	''' These options set which boxes start checked in OnLoad. The parameterless constructor
	''' leaves them at zero, so no box is checked.
	''' </summary>
	Public Sub New(ByVal options As AutoCompleteOptions)

		Me.New()
		_Options = options
	End Sub

	Public Sub New()
		InitializeComponent()
	End Sub

#End Region

#Region " Overriden Methods "

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

		Try

			MyBase.OnLoad(e)

			Dim values As AutoCompleteOptions() = _
				DirectCast([Enum].GetValues(GetType(AutoCompleteOptions)), AutoCompleteOptions())

			' Each enum member except None and AllowAddItem becomes one box. It is checked
			' when the current options hold all of its bits. Example: with options 5, a member
			' of value 4 is checked, and with options 1, Default (&H21) is not.
			For Each curOption As AutoCompleteOptions In values

				Select Case curOption

					Case AutoCompleteOptions.None
						Continue For

					Case AutoCompleteOptions.AllowAddItem
						Continue For

					Case Else

						lstOptions.Items.Add( _
							curOption, _
							((curOption And _Options) = curOption))

				End Select

			Next

			Me.BackColor = SystemColors.Control
			Me.ForeColor = SystemColors.ControlText

		Catch exc As Exception

			If Common.Switch.TraceError Then
				System.Diagnostics.Trace.WriteLine(exc.ToString, "AutoComplete")
			End If

		End Try

	End Sub

#End Region

#Region " Public Methods "

	''' <summary>
	''' This is rebuilt from the checked items on every read. AllowAddItem is never listed, so
	''' it is kept as it was set on input; without it, this is zero when none is checked.
	''' </summary>
	Public ReadOnly Property Options() As AutoCompleteOptions
		Get

			Dim result As AutoCompleteOptions = _Options And AutoCompleteOptions.AllowAddItem
			Dim opt As Object

			For Each opt In lstOptions.CheckedItems

				result = result Or CType(opt, AutoCompleteOptions)

			Next

			Return result

		End Get
	End Property

	''' <summary>
	''' This is True only after OK or Enter. Cancel and Escape set it back to False.
	''' </summary>
	Public ReadOnly Property OK() As Boolean
		Get

			Return _OkPressed

		End Get
	End Property

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

		Try

			_OkPressed = True

			RaiseEvent ButtonPressed(Me, EventArgs.Empty)

		Catch exc As Exception

			If Common.Switch.TraceError Then
				System.Diagnostics.Trace.WriteLine(exc.ToString, "AutoComplete")
			End If

		End Try

	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

		Try

			_OkPressed = False

			RaiseEvent ButtonPressed(Me, EventArgs.Empty)

		Catch exc As Exception

			If Common.Switch.TraceError Then
				System.Diagnostics.Trace.WriteLine(exc.ToString, "AutoComplete")
			End If

		End Try

	End Sub

	Private Sub lstOptions_EnterPressed(ByVal sender As Object, ByVal e As EventArgs) Handles lstOptions.EnterPressed
		Try
			cmdOK.PerformClick()
		Catch exc As Exception
			If Common.Switch.TraceError Then
				System.Diagnostics.Trace.WriteLine(exc.ToString, "AutoComplete")
			End If
		End Try
	End Sub

	Private Sub lstOptions_EscapePressed(ByVal sender As Object, ByVal e As EventArgs) Handles lstOptions.EscapePressed
		Try
			cmdCancel.PerformClick()
		Catch exc As Exception
			If Common.Switch.TraceError Then
				System.Diagnostics.Trace.WriteLine(exc.ToString, "AutoComplete")
			End If
		End Try
	End Sub

#End Region

#Region " Private Class MyCheckedListBox "

	Private NotInheritable Class MyCheckedListBox

		Inherits CheckedListBox

		Public Event EnterPressed As EventHandler
		Public Event EscapePressed As EventHandler

		''' <summary>
		''' Enter and Escape are caught here before the list or its host handles them, and
		''' turned into OK and Cancel. If raising the event throws, the error is logged and
		''' False is returned.
		''' </summary>
		Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

			Try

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
					System.Diagnostics.Trace.WriteLine(exc.ToString, "AutoComplete")
				End If

			End Try

		End Function

	End Class

#End Region

End Class
