' Reads localized strings from the assembly's "<assembly name>.Strings" resource and can format
' them with arguments. The ResourceManager is built on first use. If the lookup throws, the id is
' returned instead. If formatting throws, the unformatted string is returned.
#Region " Imports "

Imports System.Resources

#End Region

#Region " Res "

''' <summary>
''' Résources.
''' </summary>
Friend Class Res

	Private Shared _Mgr As ResourceManager

	Public Shared Function GetString(ByVal id As String, _
		ByVal ParamArray args() As Object) As String

		Dim str As String = GetString(id)

		If args IsNot Nothing AndAlso args.Length > 0 Then

			Try

				Return String.Format(str, args)

			Catch exc As Exception

				System.Diagnostics.Trace.WriteLine(exc.ToString)
				Return str

			End Try
		Else

			Return str

		End If

	End Function

	Public Shared Function GetString( _
		ByVal id As String) As String

		If _Mgr Is Nothing Then

			' The check is repeated inside the lock, so only one manager is built when threads
			' race on first use.
			SyncLock GetType(Res)

				If _Mgr Is Nothing Then

					Dim mgr_name As String = GetType(Res).Assembly. _
						GetName.Name + ".Strings"

					_Mgr = _
						New ResourceManager(mgr_name, _
						GetType(Res).Assembly)

				End If

			End SyncLock

		End If

		Dim str As String

		Try

			str = _Mgr.GetString(id)

		Catch exc As Exception

			If Common.Switch.TraceError Then
				System.Diagnostics.Trace.WriteLine(exc.ToString, "AutoComplete")
			End If
			str = id

		End Try

		Return str

	End Function
End Class

#End Region
