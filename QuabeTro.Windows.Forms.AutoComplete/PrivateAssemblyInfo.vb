Option Compare Text



Friend Class PrivateAssemblyInfo

  Public Const Version As String = "1.1.125.0"

  Public Const InfoVersion As String = "1.1.125.0"

  Public Const Title As String = "QuabeTro.Windows.Forms.AutoComplete Library"

  Public Const Company As String = "QuabeTro"

  Public Const Product As String = "Dynamic AutoComplete Tool"

  Public Const Copyright As String = "©2003 - 2004 QuabeTro. All Rights Reserved."

  Public Const Trademark As String = "Dynamic AutoComplete Tool™ is a trademark of QuabeTro."

  Private Const DescriptionBase As String = "AutoComplete Support for Windows Forms Applications"

  Public Const Description As String = DescriptionBase & " [RETAIL, EVAL]"

  Public Sub New()
    MyBase.New()
  End Sub

End Class
