Imports System
Imports System.Reflection
Imports System.Runtime.InteropServices

#Region " PrivateAssemblyInfo "

''' <summary>
''' Informations privées de l'assembly.
''' </summary>
Friend Class PrivateAssemblyInfo

	''' <summary>
	''' These are constants, so their values are copied into each assembly that uses them. Those
	''' assemblies must be rebuilt after a change.
	''' </summary>
	Public Const Version As String = "1.0.8.0"
	Public Const InfoVersion As String = "1.0.8.0"
	Public Const Title As String = "QuabeTro.Windows.Forms.AutoComplete.Design Library"
	Public Const Company As String = "QuabeTro"
	Public Const Product As String = "Dynamic AutoComplete Tool"
	Public Const Copyright As String = "©2003 - 2004 QuabeTro. All Rights Reserved."
	Public Const Trademark As String = "Dynamic AutoComplete Tool™ is a trademark of QuabeTro."

	Public Const DescriptionBase As String = "AutoComplete Designer Support Library"
	''' <summary>
	''' This is built from DescriptionBase when compiled, so both must stay constant
	''' expressions.
	''' </summary>
	Public Const Description As String = _
		PrivateAssemblyInfo.DescriptionBase & " [RETAIL, EVAL]"

End Class

#End Region
