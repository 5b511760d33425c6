' Builds a list with one "class, handle, title" string per top-level window. getWindowList clears
' the module's shared list, then EnumWindows calls EnumWindowProc once per window to append an
' entry. The caller gets a reference to that same list, so the next call clears what an earlier
' caller holds.
Imports System.Text

Module modEnumWindows
    Public Declare Function EnumWindows Lib "user32" (ByVal lpEnumFunc As MyDelegateCallBack, ByVal lParam As Integer) As Integer
    Public Declare Auto Function GetClassName Lib "user32" (ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Public Declare Auto Function GetWindowText Lib "user32" (ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer

    Private windowList As New ArrayList
    Private errMessage As String

    ''' <summary>
    ''' Returning False stops EnumWindows early, so one failed window ends the whole enumeration.
    ''' </summary>
    Private Function EnumWindowProc(ByVal hwnd As Integer, ByVal lParam As Integer) As Boolean
        ' Class names and titles longer than the 255-character buffers are cut short.
        Dim windowTitle As New StringBuilder(255)
        Dim windowClass As New StringBuilder(255)
        Try
            GetClassName(hwnd, windowClass, 255)
            GetWindowText(hwnd, windowTitle, 255)
            windowList.Add(windowClass.ToString() & ", " & hwnd & ", " & windowTitle.ToString)
        Catch ex As Exception
            errMessage = ex.Message
            Return False
        End Try
        Return True
    End Function

    Public Function getWindowList(ByRef wList As ArrayList, Optional ByRef errorMessage As String = "") As Boolean
        windowList.Clear()
        Try
            EnumWindows(AddressOf EnumWindowProc, 0)
            getWindowList = True
        Catch ex As Exception
            getWindowList = False
            errorMessage = ex.Message
            Exit Function
        End Try
        ' If EnumWindows throws, wList is left unchanged.
        wList = windowList
    End Function

    ''' <summary>
    ''' Must keep the same shape as EnumWindowProc so AddressOf can bind to it.
    ''' </summary>
    Delegate Function MyDelegateCallBack(ByVal hwnd As Integer, ByVal lParam As Integer) As Boolean
End Module
