''' <summary>
''' Bit flags combined with Or; Default equals AutoSuggest plus UpDownKeyDropsList (&amp;H21).
''' </summary>
<Flags()> _
Public Enum AutoCompleteOptions
  None = &H0
  [Default] = &H21
  AutoSuggest = &H1
  AutoAppend = &H2
  FilterPrefixes = &H8
  RightToLeftReading = &H40
  UpDownKeyDropsList = &H20
  UseTabKey = &H10
  AllowAddItem = &H80
End Enum
