Option Compare Text
Option Strict On


Imports System.Resources


Friend Class Res

#Region " Ctor "

  Public Sub New()
    MyBase.New()
  End Sub

#End Region


#Region " Formatting "

  Public Overloads Shared Function GetString(ByVal id As String, ByVal ParamArray args() As Object) As String
    Dim str As String = Res.GetString(id)
    If (Not args Is Nothing) AndAlso (args.Length > 0) Then

      Try
        Return String.Format(str, args)

      Catch ex As System.Exception
        System.Diagnostics.Trace.WriteLine(ex.ToString())
        Return str

      End Try

    End If
    Return str
  End Function

#End Region

#Region " Operations "

  Public Overloads Shared Function GetString(ByVal id As String) As String
    If Res._Mgr Is Nothing Then
      SyncLock GetType(Res)

        If Res._Mgr Is Nothing Then
          Dim ns As String = GetType(Res).Assembly.GetName().Name + ".Strings"
          Res._Mgr = New ResourceManager(ns, GetType(Res).Assembly)
        End If

      End SyncLock
    End If

    Try
      Return Res._Mgr.GetString(id)


    Catch ex As System.Exception
      If Common.Switch.TraceError Then _
        System.Diagnostics.Trace.WriteLine(ex.ToString(), "AutoComplete")

      Return id

    End Try
  End Function

#End Region


#Region " Private "

  Private Shared _Mgr As ResourceManager

#End Region

End Class
