Option Compare Text
Option Strict On


''' <summary>
''' Provides auto-complete handling for <c>TextBox</c> controls.
''' </summary>
Public Class TextBoxWrapper : Inherits ControlWrapper

  ''' <summary>
  ''' Creates a new instance of the <see cref="TextBoxWrapper"/>
  ''' class.
  ''' </summary>
  Public Sub New(ByVal textBox As System.Windows.Forms.TextBox)
    MyBase.New(textBox)
  End Sub

  ''' <summary>
  ''' Provides the default factory class used by the framework
  ''' to wrap <see cref="TextBox"/> controls. Multi-line text boxes
  ''' and text boxes that have a password char specified are not
  ''' wrapped.
  ''' </summary>
  Public Class TextBoxWrapperFactory : Implements IComponentWrapperFactory

    ''' <summary>
    ''' Determines whether the <paramref name="component"/> can be
    ''' wrapped by this instance.
    ''' </summary>
    ''' <param name="component">The <see cref="IComponent"/> to wrap.
    ''' </param>
    ''' <returns>Whether the <paramref name="component"/> can be
    ''' wrapped by this instance.</returns>
    Public Function CanWrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As Boolean Implements IComponentWrapperFactory.CanWrapComponent
      ' Multiline and masked boxes are rejected. PasswordChar compared with Nothing means the
      ' null char, so any mask character set excludes the box.
      If (component Is Nothing) OrElse _
        (Not (TypeOf component Is System.Windows.Forms.TextBox)) OrElse _
        (DirectCast(component, System.Windows.Forms.TextBox).Multiline) OrElse _
        (DirectCast(component, System.Windows.Forms.TextBox).PasswordChar <> Nothing) _
       Then
        Return False
      End If
      Return True
    End Function

    ''' <summary>
    ''' Creates an instance of the appropriate <see cref="IComponentWrapper"/>
    ''' that wraps <paramref name="component"/>.
    ''' </summary>
    ''' <param name="component">The <see cref="IComponent"/> to wrap.</param>
    ''' <returns>An instance of the appropriate <see cref="IComponentWrapper"/>.</returns>
    Public Function WrapComponent(ByVal component As System.ComponentModel.IComponent, ByVal designMode As Boolean) As IComponentWrapper Implements IComponentWrapperFactory.WrapComponent
      ' Rejected components yield Nothing rather than an exception.
      If Not Me.CanWrapComponent(component, designMode) Then
        Return Nothing
      End If
      ' The cast is valid only because CanWrapComponent has already confirmed the type.
      Return New TextBoxWrapper(DirectCast(component, System.Windows.Forms.TextBox))
    End Function

  End Class

End Class
