Imports Microsoft.Win32

Public Class StringSourceTests

  Private Const Key As String = "Software\QuabeTro\AutoComplete\StringSourceTests"

  ''' <summary>
  ''' xUnit builds a new instance for each test, so the key is cleared before every test. Passing
  ''' False means a missing key is no error.
  ''' </summary>
  Public Sub New()
    Registry.CurrentUser.DeleteSubKeyTree(Key, False)
  End Sub

  <Fact>
  Public Sub RegistrySourceSavesUnderItsNamespaceAndIgnoresCaseDuplicates()
    Dim source As IStringSource = New RegistryStringSource("StringSourceTests")
    source.Load()
    ' "zurich" differs only in case from "Zurich", and the empty string is ignored, so two values
    ' are saved.
    source.AddString("Zurich")
    source.AddString("zurich")
    source.AddString("Bern")
    source.AddString("")
    source.Save()
    Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Key)
      Assert.Equal(2, regKey.GetValueNames().Length)
    End Using

    ' A leading backslash in the namespace leads to the same key.
    Dim reloaded As IStringSource = New RegistryStringSource("\StringSourceTests")
    reloaded.Load()
    ' The strings load in sorted order, not in the order they were added.
    Assert.Equal(New String() {"Bern", "Zurich"}, {reloaded(0), reloaded(1)})
    reloaded.RemoveString("Bern")
    reloaded.AddString("Geneva")
    reloaded.AddString("Basel")
    ' Basel is added and removed before the save, so only Geneva replaces Bern.
    reloaded.RemoveString("Basel")
    reloaded.Save()
    source.Load()
    Assert.Equal(New String() {"Geneva", "Zurich"}, {source(0), source(1)})
  End Sub

  <Fact>
  Public Sub HelperLoadsJoinedLinesAndSavesReplacingAll()
    Dim source As IStringSource = New RegistryStringSource("StringSourceTests")
    ' SaveStrings splits the text on CRLF and replaces everything stored, so the second save
    ' leaves just "three".
    StringSourceHelper.SaveStrings(source, "one" & vbCrLf & "two")
    Assert.Equal("one" & vbCrLf & "two", StringSourceHelper.LoadStrings(New RegistryStringSource("StringSourceTests")))
    StringSourceHelper.SaveStrings(source, "three")
    Assert.Equal("three", StringSourceHelper.LoadStrings(New RegistryStringSource("StringSourceTests")))
  End Sub

  <Fact>
  Public Sub TextFileSourceLoadsLinesAndSavesThemBack()
    Dim file As String = IO.Path.GetTempFileName()
    Try
      ' The file holds a duplicate line, and Load keeps one copy. Save rewrites the file in
      ' insertion order, giving Banana then Cherry.
      IO.File.WriteAllLines(file, {"Apple", "Banana", "Apple"})
      Dim source As New CustomStringSourceVB.TextFileStringSource(file)
      source.Load()
      Assert.Equal(2, source.Count)
      source.AddString("Cherry")
      source.RemoveString("Apple")
      source.Save()
      Assert.Equal(New String() {"Banana", "Cherry"}, IO.File.ReadAllLines(file))
    Finally
      IO.File.Delete(file)
    End Try
  End Sub

  <Fact>
  Public Sub DataBoundSourceReadsMembersAndRejectsBadOnes()
    Dim data As New DataSet
    Dim customers As DataTable = data.Tables.Add("Customers")
    customers.Columns.Add("CompanyName")
    customers.Rows.Add("Acme")
    customers.Rows.Add("Globex")
    UI.Run(Sub()
             Dim box As New TextBox
             Dim manager As New FormManager
             ' The data member names a table and a column. It also becomes the box's namespace.
             manager.SetStringSource(box, data, "Customers.CompanyName")
             ' The box's component manager is reached through IFormManagerService to read the
             ' bound source.
             Dim source As IStringSource = CType(CType(manager, IFormManagerService).LookupComponentManager(box).StringSource, IStringSource)
             Assert.Equal(2, source.Count)
             Assert.Equal("Globex", source(1))
             Assert.Equal("Customers.CompanyName", manager.GetNamespace(box))

             ' An unknown column is rejected with an ArgumentException that quotes the bad name
             ' and contains no "Err_" text.
             Dim badMember As ArgumentException = Assert.Throws(Of ArgumentException)(Sub() manager.SetStringSource(box, data, "Customers.Nope"))
             Assert.Contains("'Nope'", badMember.Message)
             Assert.DoesNotContain("Err_", badMember.Message)
             ' A value that is not a list, here 42, is rejected with a readable ArgumentException
             ' as well.
             Dim notAList As ArgumentException = Assert.Throws(Of ArgumentException)(Sub() manager.SetStringSource(box, 42, Nothing))
             Assert.DoesNotContain("Err_", notAList.Message)
           End Sub)
  End Sub

End Class
