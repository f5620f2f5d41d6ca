Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Checks that auto-complete reaches edit boxes owned by other controls: a combo box's inner edit,
''' the ListView and TreeView label editors, and the service samples.
''' </summary>
Public Class EditControlTests

  ''' <summary>A field of the Windows Forms implementation, where the edit control lives.</summary>
  Private Shared Function Field(ByVal owner As Object, ByVal name As String) As Object
    ' Reads a private instance field by name. If the running Windows Forms has no field of that
    ' name, GetField returns Nothing and the call fails.
    Return owner.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
  End Function

  ''' <summary>The key reaches the label editor as if typed, ending or cancelling the edit.</summary>
  Private Shared Sub Press(ByVal box As TextBox, ByVal key As Keys)
    ' OnKeyDown is invoked directly, so the key does not depend on focus. The pump then lets the
    ' editor finish or cancel the edit.
    box.GetType().GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {New KeyEventArgs(key)})
    UI.Pump()
  End Sub

  <Fact>
  Public Sub ComboBoxGetsAutoCompleteOnItsInnerEditButNotAsDropDownList()
    UI.Run(Sub()
             Dim combo As New ComboBox, other As New TextBox With {.Top = 40}
             Dim manager As New FormManager
             Using form As Form = UI.ShowForm(manager, Sub() manager.SetStringSource(combo, New ListSource("Alpha", "Beta")), combo, other)
               combo.Focus()
               UI.Pump()
               ' Suggestions are read from the combo's inner edit box, not from the combo itself.
               Assert.Equal(New String() {"Alpha", "Beta"}, UI.Suggestions(CType(Field(combo, "textbox_ctrl"), TextBox)))
               ' A DropDownList combo has no editable text, so the manager does not extend it.
               Assert.False(CType(manager, IExtenderProvider).CanExtend(New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}))
             End Using
           End Sub)
  End Sub

  <Fact>
  Public Sub LabelEditorsSuggestTheSourceAndSaveOnlyAcceptedLabels()
    UI.Run(Sub()
             Dim list As New ListView With {.LabelEdit = True, .View = View.List}
             Dim tree As New TreeView With {.LabelEdit = True, .Left = 150}
             Dim item As ListViewItem = list.Items.Add("item")
             Dim node As TreeNode = tree.Nodes.Add("node")
             ' Each control gets its own single string, so an editor's suggestions show which
             ' source it was given.
             Dim listSource As New ListSource("Alpha"), treeSource As New ListSource("Beta")
             Dim manager As New FormManager
             Using form As Form = UI.ShowForm(manager, Sub()
                                                         manager.SetStringSource(list, listSource)
                                                         manager.SetStringSource(tree, treeSource)
                                                       End Sub, list, tree)
               ' Editors are fetched through functions because the edit box can only be read after
               ' BeginEdit. For the ListView, the box sits inside its item control.
               Dim editors As New Dictionary(Of String, Func(Of TextBox)) From {
                 {"list", Function() CType(Field(Field(list, "item_control"), "edit_text_box"), TextBox)},
                 {"tree", Function() CType(Field(tree, "edit_text_box"), TextBox)}}
               Dim begin As New Dictionary(Of String, Action) From {{"list", Sub() item.BeginEdit()}, {"tree", Sub() node.BeginEdit()}}
               Dim sources As New Dictionary(Of String, ListSource) From {{"list", listSource}, {"tree", treeSource}}
               For Each name As String In {"list", "tree"}
                 begin(name)()
                 UI.Pump()
                 Dim editor As TextBox = editors(name)()
                 Assert.Equal(New String() {sources(name).Strings(0)}, UI.Suggestions(editor))
                 editor.Text = "accepted"
                 ' Enter accepts the label, and the accepted text is added to that control's
                 ' source.
                 Press(editor, Keys.Enter)
                 Assert.Contains("accepted", sources(name).Strings)

                 begin(name)()
                 UI.Pump()
                 editor = editors(name)()
                 editor.Text = "cancelled"
                 ' Escape cancels, and the cancelled text never reaches the source.
                 Press(editor, Keys.Escape)
                 Assert.DoesNotContain("cancelled", sources(name).Strings)
               Next
             End Using
           End Sub)
  End Sub

  <Fact>
  Public Sub ServiceSamplesListTheServicesAndBindTheirDetails()
    UI.Run(Sub()
             ' The C# and VB sample forms share control names, so one check covers both.
             For Each form As Form In New Form() {New CustomAutoCompleteCS.MainForm, New CustomAutoCompleteVB.MainForm}
               Using form
                 form.Show()
                 UI.Pump()
                 Dim combo As ComboBox = CType(form.Controls("ServicesCombo"), ComboBox)
                 Assert.NotEmpty(combo.Items)
                 Dim details As Control = form.Controls("ServiceDetails")
                 ' The combo items are read late-bound. The details panel must show the first
                 ' service's names.
                 Assert.Equal(combo.Items(0).ServiceName, details.Controls("txtServiceName").Text)
                 Assert.Equal(combo.Items(0).DisplayName, details.Controls("txtDisplayName").Text)
                 combo.Focus()
                 UI.Pump()
                 ' The combo's inner edit offers the first service's display name once the combo
                 ' has focus.
                 Assert.Contains(CStr(combo.Items(0).DisplayName), UI.Suggestions(CType(Field(combo, "textbox_ctrl"), TextBox)))
               End Using
             Next
           End Sub)
  End Sub

End Class
