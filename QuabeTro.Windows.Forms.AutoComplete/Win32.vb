' Holds user32 and shlwapi declarations, plus two helpers for finding edit controls. GetWndClass
' reads a window's class name. GetEditCtlHwnd uses it to scan a window's children for the first
' one of class Edit. The message constants serve the list view and tree view wrappers, which ask
' their controls for the in-place edit box.
Option Compare Text

Imports System.Runtime.InteropServices


Friend NotInheritable Class Win32


#Region " User32.dll: Direct DLL Import "

  Private Declare Auto Function GetClassName Lib "user32" Alias "GetClassName" ( _
    ByVal hwnd As System.IntPtr, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef buffer As String, _
    ByVal bufSize As Integer _
  ) As Integer

  Public Const LVM_FIRST As Integer = &H1000      'XP 1000 = 4096

  Public Const LVM_GETEDITCONTROL As Integer = (LVM_FIRST + 24)  '(&H1000 + 24)            'XP 1018 = 4120

  Public Const TV_FIRST As Integer = &H1100       'XP 1100 = 4352
  Public Const TVM_GETEDITCONTROL As Integer = (TV_FIRST + 15)    'XP 110f = 4367

  ''' <summary>
  ''' The private constructor keeps the class from being instantiated, since every member is Shared,
  ''' a constant or a declaration.
  ''' </summary>
  Private Sub New()
    MyBase.New()
  End Sub

#End Region

  Public Shared Function GetWndClass(ByVal hwnd As IntPtr) As String
    ' GetClassName fills a 255-space buffer in place and returns the number of characters copied,
    ' so Substring drops the unused padding. A failed call returns 0, which gives an empty string.
    Dim strClassName As String = New String(" "c, 255)
    Dim actualLen As Integer = GetClassName(hwnd, strClassName, strClassName.Length)
    Return strClassName.Substring(0, actualLen)
  End Function

  Private Declare Function IsWindow Lib "user32" Alias "IsWindow" (ByVal hwnd As IntPtr) As Integer
  Private Declare Function GetWindow Lib "user32" Alias "GetWindow" (ByVal hwnd As IntPtr, ByVal flags As Integer) As IntPtr
  Private Const GW_CHILD As Integer = 5
  Private Const GW_HWNDNEXT As Integer = 2

  Public Shared Function GetEditCtlHwnd(ByVal hwnd As IntPtr) As IntPtr
    Dim current As IntPtr = GetWindow(hwnd, GW_CHILD)

    ' The loop walks from the first child through its next siblings. After the last sibling
    ' GetWindow returns zero, IsWindow then fails, and the zero handle is returned. Option Compare
    ' Text makes the match against "Edit" case-insensitive.
    While IsWindow(current) <> 0
      If GetWndClass(current) = "Edit" Then
        Exit While
      End If
      current = GetWindow(current, GW_HWNDNEXT)
    End While

    Return current
  End Function

  '---------------------------------------------------
  'Declarations from WINUSER.H
  '---------------------------------------------------

#Region "SendMessage (AllTypes)"
  '---------------------------------------------------
  'WINUSER.H:
  '    WINUSERAPI
  '    LRESULT
  '    WINAPI
  '    SendMessageA(
  '        _In_ HWND hWnd,
  '        _In_ UINT Msg,
  '        _In_ WPARAM wParam,
  '        _In_ LPARAM lParam
  '        );
  Public Declare Auto Function SendMessage Lib "User32" Alias "SendMessage" (ByVal hWnd As IntPtr, _
                                                                             ByVal msg As Int32, _
                                                                             ByVal wParam As Int32, _
                                                                             ByVal lParam As Int32) As Integer
#End Region

  '---------------------------------------------------
  'Declarations from SHLWAPI.H
  '---------------------------------------------------
#Region "SHAutoComplete"

  Public Declare Function SHAutoComplete Lib "shlwapi" Alias "SHAutoComplete" (ByVal hwnd As IntPtr, ByVal flags As Integer) As Integer

#End Region

End Class
