Imports System.ComponentModel

''' <summary>Named in app.config, so the library registers it when it starts.</summary>
Public Class ConfiguredFactory : Implements IComponentWrapperFactory
  ''' <summary>
  ''' Returning False means this factory never claims a component, so having it registered changes
  ''' no wrapping; the tests only need it to exist and compare equal.
  ''' </summary>
  Public Function CanWrapComponent(ByVal component As IComponent, ByVal designMode As Boolean) As Boolean Implements IComponentWrapperFactory.CanWrapComponent
    Return False
  End Function
  Public Function WrapComponent(ByVal component As IComponent, ByVal designMode As Boolean) As IComponentWrapper Implements IComponentWrapperFactory.WrapComponent
    Return Nothing
  End Function
  ''' <summary>
  ''' Equality is by exact runtime type, so any two ConfiguredFactory instances are equal, while a
  ''' SkippedFactory never equals one, even though it inherits.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Return obj IsNot Nothing AndAlso obj.GetType() Is Me.GetType()
  End Function
  ''' <summary>
  ''' Hashing the type keeps GetHashCode consistent with Equals, so equal instances hash alike.
  ''' </summary>
  Public Overrides Function GetHashCode() As Integer
    Return Me.GetType().GetHashCode()
  End Function
End Class

''' <summary>Named in app.config behind "-", so it is never registered.</summary>
Public Class SkippedFactory : Inherits ConfiguredFactory
End Class

Public Class WrapperFactoryTests

  <Fact>
  Public Sub FactoriesFromTheConfigurationAreRegisteredOnceAndDisabledOnesSkipped()
    ' A new instance is passed, and it equals the configured one only through the type-based
    ' Equals above.
    Assert.True(FormManager.IsComponentWrapperFactoryRegistered(New ConfiguredFactory))
    Assert.False(FormManager.IsComponentWrapperFactoryRegistered(New SkippedFactory))
    Dim duplicate As ArgumentException = Assert.Throws(Of ArgumentException)(Sub() FormManager.RegisterComponentWrapperFactory(New ConfiguredFactory))
    Assert.DoesNotContain("Err_", duplicate.Message)
  End Sub

  <Fact>
  Public Sub OnlyPlainTextBoxesAreExtendedAndOtherComponentsRefusedAfterEndInit()
    ' The body runs on the shared STA thread, and any failed assertion is rethrown here.
    UI.Run(Sub()
             Dim manager As New FormManager
             Dim provider As IExtenderProvider = manager
             ' Only a single-line TextBox without a password character may be extended.
             Assert.True(provider.CanExtend(New TextBox))
             Assert.False(provider.CanExtend(New TextBox With {.Multiline = True}))
             Assert.False(provider.CanExtend(New TextBox With {.PasswordChar = "*"c}))
             Assert.False(provider.CanExtend(New Button))

             ' Before EndInit an unsupported component is skipped; after it, it is refused.
             manager.SetEnabled(New Button, True)
             CType(manager, ISupportInitialize).EndInit()
             Dim refused As ArgumentException = Assert.Throws(Of ArgumentException)(Sub() manager.SetEnabled(New Button, True))
             Assert.Contains("System.Windows.Forms.Button", refused.Message)
             ' No form owns this manager, so nothing else disposes it; ShowForm would tie disposal
             ' to the form instead.
             manager.Dispose()
           End Sub)
  End Sub

End Class
