' Adapts a ListView for autocomplete during in-place label editing. The nested Factory accepts any
' non-null ListView, ignores designMode, and builds the wrapper. Starting a label edit reports the
' handle-created event to the base class. Ending an edit stores the accepted label, reports
' validation and always releases the active autocomplete. The base class gets the edit control's
' handle by message and its text from the stored label.
Option Compare Text
Option Strict On


Friend Class ListViewWrapper : Inherits ComponentWrapperBase


#Region " Declarations "

  Friend Class Factory : Implements IComponentWrapperFactory

    Public Function CanWrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As Boolean Implements IComponentWrapperFactory.CanWrapComponent
      If (component Is Nothing) OrElse (Not (TypeOf component Is System.Windows.Forms.ListView)) Then
        Return False
      End If

      Return True
    End Function

    Public Function WrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As IComponentWrapper Implements IComponentWrapperFactory.WrapComponent
      If Not Me.CanWrapComponent(component, designMode) Then
        Return Nothing
      End If
      Return New ListViewWrapper(DirectCast(component, System.Windows.Forms.ListView))
    End Function

  End Class

  ''' <summary>
  ''' Holds the last label the user committed. It stays empty until an edit is accepted and is kept
  ''' unchanged when later edits are cancelled.
  ''' </summary>
  Private _LastLabelText As String = ""

#End Region


#Region " Construction & Destruction "

  Private Sub New(ByVal lsv As System.Windows.Forms.ListView)
    MyBase.New(lsv)

    'Note: we hook to the Control level events because the
    ' Control level event fires before the AutoComplete gets 
    ' a chance to wrap it (guaranteeing in the process that
    ' the underlying native EditControl is in a proper state)

    AddHandler Me.ListView.BeforeLabelEdit, AddressOf Me.HandleBeforeLabelEdit
    AddHandler Me.ListView.AfterLabelEdit, AddressOf Me.HandleAfterLabelEdit
  End Sub

#End Region


#Region " ComponentWrapperBase Overrides "

  Protected Overrides Function GetEditControlHandleImpl() As System.IntPtr
    ' LVM_GETEDITCONTROL answers with the handle of the in-place edit box, or zero when no label
    ' is being edited.
    Dim ret As Integer = Win32.SendMessage(Me.ListView.Handle, Win32.LVM_GETEDITCONTROL, 0, 0)
    Return New System.IntPtr(ret)
  End Function

  Protected Overrides Function GetEditControlTextImpl() As String
    Return _LastLabelText
  End Function

#End Region


#Region " Event Handling "

  Private Sub HandleBeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs)
    If Not e.CancelEdit Then
      MyBase.OnComponentHandleCreated(e)
    End If
  End Sub

  Private Sub HandleAfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs)
    ' Label is Nothing when the edit was cancelled or left unchanged, so only real changes are
    ' stored. The text is stored before OnComponentValidated so that GetEditControlTextImpl
    ' returns the new label during validation.
    If (Not e.CancelEdit) AndAlso (Not e.Label Is Nothing) Then
      _LastLabelText = e.Label
      MyBase.OnComponentValidated(e)
    End If
    Manager.ReleaseAutoComplete()
  End Sub

#End Region


#Region " IDisposable "

  Protected Overrides Sub TearDown()
    ' The handlers are removed before the base teardown so that the list view stops calling into
    ' this wrapper.
    RemoveHandler Me.ListView.BeforeLabelEdit, AddressOf Me.HandleBeforeLabelEdit
    RemoveHandler Me.ListView.AfterLabelEdit, AddressOf Me.HandleAfterLabelEdit

    MyBase.TearDown()
  End Sub

#End Region


#Region " Properties "

  Private ReadOnly Property ListView() As System.Windows.Forms.ListView
    Get
      Return DirectCast(MyBase.Component, System.Windows.Forms.ListView)
    End Get
  End Property


#End Region

End Class
