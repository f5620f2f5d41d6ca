' Adapts a TreeView for autocomplete during in-place node label editing. The nested Factory
' accepts any non-null TreeView, ignores designMode, and builds the wrapper. Starting an edit
' reports the handle-created event to the base class. Finishing one stores the accepted label,
' reports validation and always releases the active autocomplete. The base class finds the edit
' box by message and reads the text from the stored label.
Option Compare Text
Option Strict On


Friend Class TreeViewWrapper : Inherits ComponentWrapperBase


#Region " Declarations "

  Friend Class Factory : Implements IComponentWrapperFactory

    Public Function CanWrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As Boolean Implements IComponentWrapperFactory.CanWrapComponent
      If (component Is Nothing) OrElse (Not (TypeOf component Is System.Windows.Forms.TreeView)) Then
        Return False
      End If
      Return True
    End Function

    Public Function WrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As IComponentWrapper Implements IComponentWrapperFactory.WrapComponent
      If Not Me.CanWrapComponent(component, designMode) Then
        Return Nothing
      End If
      Return New TreeViewWrapper(DirectCast(component, System.Windows.Forms.TreeView))
    End Function

  End Class

  ''' <summary>
  ''' Holds the last node label the user committed. It stays empty until an edit is accepted and is
  ''' kept unchanged when later edits are cancelled.
  ''' </summary>
  Private _LastLabelText As String = ""

#End Region


#Region " Construction & Destruction "

  Private Sub New(ByVal view As System.Windows.Forms.TreeView)
    MyBase.New(view)

    'Note: we hook to the Control level events because the
    ' Control level event fires before the AutoComplete gets 
    ' a chance to wrap it (guaranteeing in the process that
    ' the underlying native EditControl is in a proper state)

    AddHandler Me.Tree.BeforeLabelEdit, AddressOf Me.HandleBeforeLabelEdit
    AddHandler Me.Tree.AfterLabelEdit, AddressOf Me.HandleAfterLabelEdit
  End Sub

#End Region


#Region " ComponentWrapperBase Overrides "

  Protected Overrides Function GetEditControlHandleImpl() As System.IntPtr
    ' TVM_GETEDITCONTROL answers with the handle of the node's in-place edit box, or zero when no
    ' label is being edited.
    Dim ret As Integer = Win32.SendMessage(Me.Tree.Handle, Win32.TVM_GETEDITCONTROL, 0, 0)
    Return New System.IntPtr(ret)
  End Function

  Protected Overrides Function GetEditControlTextImpl() As String
    Return _LastLabelText
  End Function

#End Region


#Region " Event Handling "

  Private Sub HandleBeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
    If Not e.CancelEdit Then
      MyBase.OnComponentHandleCreated(e)
    End If
  End Sub

  Private Sub HandleAfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
    ' Label is Nothing for a cancelled or unchanged edit, so only real changes are stored. The
    ' text is stored before OnComponentValidated so that validation sees the new label through
    ' GetEditControlTextImpl.
    If (Not e.CancelEdit) AndAlso (Not e.Label Is Nothing) Then
      _LastLabelText = e.Label
      MyBase.OnComponentValidated(e)
    End If
    Manager.ReleaseAutoComplete()
  End Sub

#End Region


#Region " IDisposable "

  Protected Overrides Sub TearDown()
    If Common.Switch.TraceVerbose Then _
      System.Diagnostics.Trace.WriteLine(MyBase.GetType().FullName() + ".TearDown", "AutoComplete")

    ' The handlers are detached before the base teardown so that the tree view stops calling into
    ' this wrapper.
    RemoveHandler Me.Tree.BeforeLabelEdit, AddressOf Me.HandleBeforeLabelEdit
    RemoveHandler Me.Tree.AfterLabelEdit, AddressOf Me.HandleAfterLabelEdit

    MyBase.TearDown()
  End Sub

#End Region


#Region " Properties "

  Private ReadOnly Property Tree() As System.Windows.Forms.TreeView
    Get
      Return DirectCast(MyBase.Component, System.Windows.Forms.TreeView)
    End Get
  End Property

#End Region

End Class
