Imports Microsoft.Win32

''' <summary>
''' Run-time tests of FormManager on plain TextBoxes cover the reminder, the mapping of options,
''' saving on leave, UpdateStringSources, and the built-in file system and registry sources.
''' </summary>
Public Class FormManagerTests

  <Fact>
  Public Sub ReminderComesUpAfterAFormManagerIsCreated()
    UI.Run(Sub()
             Dim manager As New FormManager
             ' The one-second pump gives the reminder time to appear. Its text is checked after
             ' UI.Run returns.
             UI.Pump(1000)
             manager.Dispose()
           End Sub)
    Assert.Contains("evaluation version", UI.ReminderText)
  End Sub

  <Fact>
  Public Sub StringSourceReachesTheTextBoxAfterEndInit()
    UI.Run(Sub()
             Dim box As New TextBox, other As New TextBox With {.Top = 40}
             Dim manager As New FormManager
             Dim source As New ListSource("Alpha", "Beta")
             Using form As Form = UI.ShowForm(manager, Sub() manager.SetStringSource(box, source), box, other)
               ' By the time the form is shown, the source has been loaded exactly once.
               Assert.Equal(1, source.Loaded)
               Assert.Equal(New String() {"Alpha", "Beta"}, UI.Suggestions(box))
               ' The default options map to AutoCompleteMode.Suggest.
               Assert.Equal(AutoCompleteMode.Suggest, box.AutoCompleteMode)

               ' AutoSuggest plus AutoAppend maps to SuggestAppend. Disabling the box gives None,
               ' and GetEnabled then reports False.
               manager.SetOptions(box, AutoCompleteOptions.AutoSuggest Or AutoCompleteOptions.AutoAppend)
               Assert.Equal(AutoCompleteMode.SuggestAppend, box.AutoCompleteMode)
               manager.SetEnabled(box, False)
               Assert.False(manager.GetEnabled(box))
               Assert.Equal(AutoCompleteMode.None, box.AutoCompleteMode)

               ' A source swapped at run time is offered the next time the box gets the focus.
               manager.SetStringSource(box, New ListSource("Gamma"))
               ' Moving the focus away and back is what brings the swapped source into use.
               other.Focus()
               box.Focus()
               UI.Pump()
               Assert.Equal(New String() {"Gamma"}, UI.Suggestions(box))
             End Using
           End Sub)
  End Sub

  <Fact>
  Public Sub TextIsSavedToTheSourceWhenTheBoxIsLeft()
    UI.Run(Sub()
             Dim box As New TextBox, other As New TextBox With {.Top = 40}
             Dim manager As New FormManager
             Dim source As New ListSource
             Using form As Form = UI.ShowForm(manager, Sub() manager.SetStringSource(box, source), box, other)
               ' Leaving the box adds its text to the empty source and saves once, so Strings
               ' holds just "typed" and Saved is 1.
               box.Focus()
               box.Text = "typed"
               other.Focus()
               UI.Pump()
               Assert.Equal(New String() {"typed"}, source.Strings.ToArray())
               Assert.Equal(1, source.Saved)

               ' With AutoSaveStrings off, leaving the box again makes no further save, and Saved
               ' stays at 1.
               manager.AutoSaveStrings = False
               box.Focus()
               box.Text = "not saved"
               other.Focus()
               UI.Pump()
               Assert.Equal(1, source.Saved)
             End Using
           End Sub)
  End Sub

  <Fact>
  Public Sub UpdateStringSourcesSavesEveryBoxButNeedsAManager()
    UI.Run(Sub()
             Dim first As New TextBox With {.Text = "one"}, second As New TextBox With {.Text = "two"}
             Dim manager As New FormManager
             Dim source1 As New ListSource, source2 As New ListSource
             Using form As Form = UI.ShowForm(manager, Sub()
                                                         manager.SetStringSource(first, source1)
                                                         manager.SetStringSource(second, source2)
                                                       End Sub, first, second)
               ' Every managed box's current text is added to its source without any focus change.
               manager.UpdateStringSources()
               Assert.Equal(New String() {"one"}, source1.Strings.ToArray())
               Assert.Equal(New String() {"two"}, source2.Strings.ToArray())
               ' A TextBox the manager was never given a source for is refused with
               ' InvalidOperationException.
               Assert.Throws(Of InvalidOperationException)(Sub() manager.UpdateStringSource(New TextBox))
             End Using
           End Sub)
  End Sub

  <Fact>
  Public Sub FileSystemSourceSuggestsTheEntriesOfTheTypedFolder()
    ' A unique temp folder holds one subfolder and one file for the source to list.
    Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "acfs" & Guid.NewGuid().ToString("N"))
    IO.Directory.CreateDirectory(IO.Path.Combine(folder, "alpha"))
    IO.File.WriteAllText(IO.Path.Combine(folder, "beta.txt"), "")
    Try
      UI.Run(Sub()
               Dim box As New TextBox
               Dim manager As New FormManager
               Using form As Form = UI.ShowForm(manager, Sub() manager.SetStringSource(box, New FileSystemStringSource), box)
                 ' The typed text ends in "b", yet both entries are expected, so the whole folder
                 ' is listed. The suggestions are sorted first because their order is not fixed.
                 box.Text = folder & IO.Path.DirectorySeparatorChar & "b"
                 Dim expected As String() = {IO.Path.Combine(folder, "alpha"), IO.Path.Combine(folder, "beta.txt")}
                 Dim actual As String() = UI.Suggestions(box)
                 Array.Sort(actual)
                 Assert.Equal(expected, actual)
               End Using
             End Sub)
    Finally
      IO.Directory.Delete(folder, True)
    End Try
  End Sub

  <Fact>
  Public Sub HistoryAndRunListsComeFromTheRegistry()
    ' Values are written into the current user's typed-URL and RunMRU keys. MRUList "ba" puts
    ' entry b before entry a.
    Using urls As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\TypedURLs"),
          mru As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\RunMRU")
      urls.SetValue("url1", "http://one.example/")
      urls.SetValue("url2", "http://two.example/")
      mru.SetValue("a", "notepad\1")
      mru.SetValue("b", "calc\1")
      mru.SetValue("MRUList", "ba")
    End Using
    UI.Run(Sub()
             Dim history As New TextBox, recent As New TextBox
             Dim manager As New FormManager
             Using form As Form = UI.ShowForm(manager, Sub()
                                                         manager.SetStringSource(history, New HistoryStringSource)
                                                         manager.SetStringSource(recent, New MostRecentlyUsedStringSource)
                                                       End Sub, history, recent)
               Assert.Equal(New String() {"http://one.example/", "http://two.example/"}, UI.Suggestions(history))
               ' The run list follows MRUList order and drops the trailing "\1" of each entry.
               ' History follows the value names' order.
               Assert.Equal(New String() {"calc", "notepad"}, UI.Suggestions(recent))
             End Using
           End Sub)
  End Sub

  <Fact>
  Public Sub CustomStringSourceSampleOffersTheLinesOfItsFile()
    UI.Run(Sub()
             ' The sample form loads the lines of its own text file, and one known line must be
             ' offered.
             Using form As New CustomStringSourceVB.MainForm
               form.Show()
               UI.Pump()
               Dim box As TextBox = CType(form.Controls("textBox1"), TextBox)
               Assert.Contains("Grapefruit", UI.Suggestions(box))
             End Using
           End Sub)
  End Sub

  <Fact>
  Public Sub DataBindingSampleSuggestsCustomerNames()
    UI.Run(Sub()
             Using form As New AutoCompleteDataBinding.MainForm
               form.Show()
               UI.Pump()
               Dim company As TextBox = CType(form.Controls("txtCompanyName"), TextBox)
               ' The company box is focused before its suggestions are read.
               company.Focus()
               UI.Pump()
               Assert.Contains("Alpine Outfitters", UI.Suggestions(company))
               Dim grid As DataGrid = CType(form.Controls("CustomersGrid"), DataGrid)
               Dim column As DataGridTextBoxColumn = CType(grid.TableStyles(0).GridColumnStyles("ContactName"), DataGridTextBoxColumn)
               grid.Focus()
               ' Making cell (1,1) current puts the ContactName column's TextBox into use as the
               ' cell editor.
               grid.CurrentCell = New DataGridCell(1, 1)
               UI.Pump()
               Assert.Contains("Anna Berger", UI.Suggestions(column.TextBox))
               ' The cell's editor lies in the grid, so it shows what is typed and the drop-down opens under it.
               Assert.Equal(grid.PointToScreen(column.TextBox.Location), column.TextBox.PointToScreen(Point.Empty))
             End Using
           End Sub)
  End Sub

End Class
