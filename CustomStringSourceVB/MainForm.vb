' Starts the application and, when the form loads, fills a TextFileStringSource from
' AutoCompleteStrings.txt in the assembly's folder and hands it to FormManager1 for textBox1. Any
' failure is traced and shown in a message box.
Option Compare Text
Option Strict On
Option Explicit On

''' <summary>
''' Main form of the sample.
''' </summary>
Partial Public Class MainForm

	<STAThread()> Public Shared Sub Main()
		Application.Run(New MainForm)
	End Sub

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		Try
			Dim path As String = System.IO.Path.GetDirectoryName(Me.GetType.Assembly.Location)
			Dim file As String = System.IO.Path.Combine(path, "AutoCompleteStrings.txt")
			Dim source As New TextFileStringSource(file)
			' If the file does not exist, Load returns quietly, so textBox1 still gets a source
			' that is simply empty.
			source.Load()

			Me.FormManager1.SetStringSource(Me.textBox1, source)
		Catch ex As Exception
			Trace.WriteLine(ex.ToString)
			MessageBox.Show(Me, ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub
End Class
