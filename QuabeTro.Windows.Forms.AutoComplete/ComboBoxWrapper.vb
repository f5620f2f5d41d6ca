' Connects editable combo boxes to the autocomplete wrapper model. The nested factory decides
' which combo boxes qualify and builds the wrapper. The wrapper then supplies the base
' ControlWrapper with the handle of the edit child window inside the combo box.
Imports QuabeTro.Windows.Forms.AutoComplete.Interop
Imports System.ComponentModel
Imports System.Windows.Forms


Public Class ComboBoxWrapper
  Inherits ControlWrapper

  Public Sub New(ByVal ComboBox As ComboBox)
    MyBase.New(ComboBox)
  End Sub

  Protected Overrides Function GetEditControlHandleImpl() As IntPtr
    ' Looks up the edit child window from the combo box's own window handle. Reading
    ' Control.Handle creates that handle first if it does not exist yet.
    Return Win32.GetEditCtlHwnd(Me.Control.Handle)
  End Function

  Public Class ComboBoxWrapperFactory
    Implements IComponentWrapperFactory


    Public Function CanWrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As Boolean Implements IComponentWrapperFactory.CanWrapComponent
      ' A DropDownList combo box has no edit box to type into, so it is refused, as are Nothing
      ' and components that are not combo boxes.
      If component Is Nothing OrElse Not TypeOf component Is ComboBox OrElse CType(component, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList Then
        Return False
      Else
        Return True
      End If
    End Function

    Public Function WrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As IComponentWrapper Implements IComponentWrapperFactory.WrapComponent
      If CanWrapComponent(component, designMode) Then
        Return New ComboBoxWrapper(CType(component, ComboBox))
      End If
    End Function
  End Class

End Class
