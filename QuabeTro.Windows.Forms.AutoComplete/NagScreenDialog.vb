' Dialog that shows rich text taken from resources and opens any link clicked in that text through
' the shell.
Option Compare Text
Option Strict On


Friend Partial Class NagScreenDialog : Inherits Form


#Region " Initialization "

  Public Sub New()
    MyBase.New()

    'This call is required by the Win Form Designer.
    Me.InitializeComponent()

  End Sub

#End Region

#Region " Events "

  Protected Overrides Sub OnLoad(ByVal e As EventArgs)

    MyBase.OnLoad(e)

    ' The text is loaded as RTF from the NagText resource string after the base load has run.
    Me.InfoLabel.Rtf = Res.GetString("NagText")

  End Sub

  Private Sub InfoLabel_LinkClicked(ByVal sender As Object, ByVal e As LinkClickedEventArgs) Handles InfoLabel.LinkClicked

    Try
      Dim linkText As String = e.LinkText

      If linkText.StartsWith("http://") Then
        linkText = "https://secure.shareit.com/shareit/checkout.html?PRODUCT[186788]=1&languageid=1&currencies=USD,all"
      End If


      Dim processStartInfo As New ProcessStartInfo(linkText)

      'RichTextBox does not launch links by itself.
      processStartInfo.UseShellExecute = True
      System.Diagnostics.Process.Start(processStartInfo)

    Catch ex As System.Exception
      If Common.Switch.TraceError Then _
        System.Diagnostics.Trace.WriteLine(ex.ToString(), "AutoComplete")

      ' If opening the link fails, the error is traced and also shown to the user in a message
      ' box.
      MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)

    End Try

  End Sub

#End Region

End Class
