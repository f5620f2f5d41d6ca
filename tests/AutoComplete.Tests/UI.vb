Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every Windows Forms step of the tests on one thread, as a program's UI thread would. While
''' messages are pumped, it closes the evaluation reminder with its OK button whenever it comes up,
''' and answers the dialogs that a test expects.
''' </summary>
Public NotInheritable Class UI

  Private Shared ReadOnly _Work As New BlockingCollection(Of Action)
  Private Shared _Thread As Thread
  Private Shared _Closer As System.Windows.Forms.Timer

  ''' <summary>The text of the first evaluation reminder that came up, or Nothing.</summary>
  Public Shared ReminderText As String

  Public Shared Sub Run(ByVal action As Action)
    SyncLock _Work
      If _Thread Is Nothing Then
        _Thread = New Thread(AddressOf Work)
        _Thread.IsBackground = True
        _Thread.SetApartmentState(ApartmentState.STA)
        _Thread.Start()
      End If
    End SyncLock
    Dim failure As ExceptionDispatchInfo = Nothing
    Using done As New ManualResetEventSlim
      _Work.Add(Sub()
                  Try
                    action()
                  Catch ex As Exception
                    failure = ExceptionDispatchInfo.Capture(ex)
                  Finally
                    done.Set()
                  End Try
                End Sub)
      done.Wait()
    End Using
    If failure IsNot Nothing Then failure.Throw()
  End Sub

  Private Shared Sub Work()
    _Closer = New System.Windows.Forms.Timer With {.Interval = 50}
    AddHandler _Closer.Tick, AddressOf AnswerDialogs
    _Closer.Start()
    For Each action As Action In _Work.GetConsumingEnumerable()
      action()
    Next
  End Sub

  Private Shared ReadOnly _Dialogs As New Dictionary(Of String, Action(Of Form))

  ''' <summary>The next time a dialog of that type comes up, the action does what the user would.</summary>
  Public Shared Sub OnDialog(ByVal typeName As String, ByVal action As Action(Of Form))
    _Dialogs(typeName) = action
  End Sub

  Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
    Return CType(parent.Controls.Find(name, True)(0), T)
  End Function

  Private Shared Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
    For Each form As Form In Application.OpenForms
      Dim name As String = form.GetType().Name
      If Not form.Visible Then Continue For
      If name = "NagScreenDialog" Then
        If ReminderText Is Nothing Then ReminderText = form.Controls("InfoLabel").Text
        CType(form.AcceptButton, Button).PerformClick()
        Exit For
      ElseIf _Dialogs.ContainsKey(name) Then
        Dim action As Action(Of Form) = _Dialogs(name)
        _Dialogs.Remove(name)
        action(form)
        Exit For
      End If
    Next
  End Sub

  ''' <summary>Handles the window messages that have come in for the given time.</summary>
  Public Shared Sub Pump(Optional ByVal milliseconds As Integer = 300)
    Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
    Do
      Application.DoEvents()
      Thread.Sleep(10)
    Loop While Date.Now < until
  End Sub

  ''' <summary>
  ''' Shows a form holding the controls and the manager, initialized as designer code does it:
  ''' setup runs between BeginInit and EndInit.
  ''' </summary>
  Public Shared Function ShowForm(ByVal manager As FormManager, ByVal setup As Action, ByVal ParamArray controls() As Control) As Form
    Dim form As New Form
    CType(manager, System.ComponentModel.ISupportInitialize).BeginInit()
    form.Controls.AddRange(controls)
    setup()
    CType(manager, System.ComponentModel.ISupportInitialize).EndInit()
    AddHandler form.Disposed, Sub() manager.Dispose()
    form.Show()
    Pump()
    Return form
  End Function

  Public Shared Function Suggestions(ByVal box As TextBox) As String()
    Return box.AutoCompleteCustomSource.Cast(Of String)().ToArray()
  End Function

End Class
