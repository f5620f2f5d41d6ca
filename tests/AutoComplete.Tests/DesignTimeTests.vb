Imports System.ComponentModel
Imports System.ComponentModel.Design

Public Class DesignTimeTests

  <Fact>
  Public Sub OneFormManagerPerFormAndAddedComponentsGetTheirNamespace()
    Common.SetUserSetting("ShowManageStringsPrompt", "no")
    UI.Run(Sub()
             Using surface As New DesignSurface(GetType(Form))
               Dim host As IDesignerHost = CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
               Dim manager As FormManager = CType(host.CreateComponent(GetType(FormManager)), FormManager)
               Assert.IsType(Of QuabeTro.Windows.Forms.AutoComplete.Design.FormManagerDesigner)(host.GetDesigner(manager))
               Dim box As Component = CType(host.CreateComponent(GetType(TextBox), "customerBox"), Component)
               Dim combo As Component = CType(host.CreateComponent(GetType(ComboBox), "cityCombo"), Component)
               Assert.Equal("customerBox", manager.GetNamespace(box))
               Assert.Equal("cityCombo", manager.GetNamespace(combo))
               Assert.Throws(Of InvalidOperationException)(Sub() host.CreateComponent(GetType(FormManager)))
               UI.Pump(600)
             End Using
           End Sub)
  End Sub

End Class
