' Registers and unregisters this library's help content as part of the install tooling's install
' and uninstall steps. Each step launches HelixoftHelpReg.exe hidden, from a Help folder next to
' the assembly's parent directory, and passes it the matching argument string. The helper's result
' is discarded.
Imports System.Configuration.Install
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection

''' <summary>
''' RunInstaller(True) lets installer tools such as InstallUtil find and run this class.
''' </summary>
<RunInstaller(True)> _
Public Class DefaultInstaller
    Inherits System.Configuration.Install.Installer

#Region " Private Members "

    Private components As IContainer

    ''' <summary>
    ''' Both command lines name the same configuration and help files and differ only in their
    ''' switches.
    ''' </summary>
    Private Const RegisterCmdLine As String = "-r -f""HelpRegCfg.xml"" -d""QuabeTro.Windows.Forms.AutoComplete_dyn_help.xml"""
    Private Const UnregisterCmdLine As String = "-u -f""HelpRegCfg.xml"" -e""QuabeTro.Windows.Forms.AutoComplete_dyn_help.xml"""

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Dispose "

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " Component Designer generated code "

    'Required for Component Designer support 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New Container()
    End Sub

#End Region

#Region " Installer overrides "

    'Overrides Components.Installer.Install to add some code
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        ' The base install runs first, so the helper is not launched if it throws.
        MyBase.Install(stateSaver)
        Me.ExecHelixoftHelpReg(RegisterCmdLine)
    End Sub

    'Overrides Components.Installer.Uninstall to add some code
    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        Me.ExecHelixoftHelpReg(UnregisterCmdLine)
    End Sub

#End Region

#Region " Helper Methods "

    ''' <summary>
    ''' Returns True only if the helper exits within 4000 ms; any exception, such as a missing
    ''' executable, yields False.
    ''' </summary>
    Private Function ExecHelixoftHelpReg(ByVal cmdLine As String) As Boolean
        Try
            Dim assemblyPath As DirectoryInfo = New DirectoryInfo(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location))
            ' For an assembly in C:\App\bin, this resolves to C:\App\Help; at a drive root Parent
            ' is Nothing, and the resulting exception returns False.
            Dim helpPath As DirectoryInfo = New DirectoryInfo(Path.Combine(assemblyPath.Parent.FullName, "Help"))
            Dim processInfo As New ProcessStartInfo()
            With processInfo
                .FileName = Path.Combine(helpPath.FullName, "HelixoftHelpReg.exe")
                .Arguments = cmdLine
                .WindowStyle = ProcessWindowStyle.Hidden
                ' Relative file names in the arguments resolve against the Help folder.
                .WorkingDirectory = helpPath.FullName
            End With
            Using hrProcess As Process = Process.Start(processInfo)
                ' On timeout, the helper keeps running and only the process handle is released.
                Return hrProcess.WaitForExit(4000)
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

End Class
