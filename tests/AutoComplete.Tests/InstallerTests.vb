Imports System.IO
Imports QuabeTro.Windows.Forms.AutoComplete.Installers

Public Class InstallerTests

  <Fact>
  Public Sub InstallRegistersTheHelpAndUninstallUnregistersIt()
    ' The help folder is a sibling of the installer assembly's folder. The log is deleted first so
    ' that only this run's commands are checked.
    Dim help As String = Path.Combine(Path.GetDirectoryName(GetType(DefaultInstaller).Assembly.Location), "..", "Help")
    Dim log As String = Path.Combine(help, "HelpReg.log")
    File.Delete(log)
    Using installer As New DefaultInstaller
      installer.Install(New Hashtable)
      ' Install writes one help registration, and Uninstall leaves the list empty. The log holds
      ' exactly one command from each call.
      Assert.Equal(New String() {"QuabeTro.Windows.Forms.AutoComplete_dyn_help.xml"}, File.ReadAllLines(Path.Combine(help, "HelpRegistrations.txt")))
      installer.Uninstall(New Hashtable)
    End Using
    Assert.Equal(New String() {
      "-r -fHelpRegCfg.xml -dQuabeTro.Windows.Forms.AutoComplete_dyn_help.xml",
      "-u -fHelpRegCfg.xml -eQuabeTro.Windows.Forms.AutoComplete_dyn_help.xml"}, File.ReadAllLines(log))
    Assert.Empty(File.ReadAllLines(Path.Combine(help, "HelpRegistrations.txt")))
  End Sub

End Class
