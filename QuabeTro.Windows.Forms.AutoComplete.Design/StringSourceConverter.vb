' Lets the designer write a string source into generated code as a call to its parameterless
' constructor. CanConvertTo reports that conversion to InstanceDescriptor is supported. ConvertTo
' then builds the descriptor from the value's runtime type with no arguments, and any other target
' type goes to the base converter.
#Region " Imports "

Imports System
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports System.Windows.Forms
Imports System.ComponentModel.Design.Serialization
Imports System.Reflection
Imports System.CodeDom

#End Region

''' <summary>
''' Convertisseur de sources de liste.
''' </summary>
Public NotInheritable Class StringSourceConverter

	Inherits TypeConverter

	Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, _
		ByVal destinationType As Type) As Boolean

		If destinationType.Equals(GetType(InstanceDescriptor)) Then
			Return True
		Else
			Return MyBase.CanConvertTo(context, destinationType)
		End If

	End Function

	Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
		ByVal culture As System.Globalization.CultureInfo, _
		ByVal value As Object, ByVal destinationType As System.Type) As Object

		If destinationType.Equals(GetType(InstanceDescriptor)) Then

			' The value's runtime type is used, so a derived instance is recreated as that type.
			' No state is passed, so the generated code makes a fresh default instance.
			Dim ctor As System.Reflection.ConstructorInfo = _
				value.GetType().GetConstructor(Type.EmptyTypes)
			Return New InstanceDescriptor(ctor, New Object() {})
		Else
			Return MyBase.ConvertTo(context, culture, value, destinationType)
		End If

	End Function

End Class
