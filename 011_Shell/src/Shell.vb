' Wraps the Windows shell32 ShellExecute and ShellExecuteEx calls so callers can open a file's
' Properties dialog or run a shell verb on a file, with the working directory defaulting to the
' file's own folder.
Imports System.Runtime.InteropServices

Public Module Shell
#Region "API"
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SHELLEXECUTEINFO
        Dim cbSize As Integer
        Dim fMask As Integer
        Dim hwnd As IntPtr
        Dim lpVerb As String
        Dim lpFile As String
        Dim lpParameters As String
        Dim lpDirectory As String
        Dim nShow As Integer
        Dim hInstApp As IntPtr
        Dim lpIDList As IntPtr
        Dim lpClass As String
        Dim hkeyClass As IntPtr
        Dim dwHotKey As Int32
        Dim hIcon As IntPtr
        Dim hProcess As IntPtr
    End Structure
    Private Const SEE_MASK_INVOKEIDLIST As Int32 = &HC
    Private Const SEE_MASK_NOCLOSEPROCESS As Int32 = &H40
    Private Const SEE_MASK_FLAG_NO_UI As Int32 = &H400
    Private Const SW_SHOW As Int32 = 5
    Private Declare Unicode Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteW" (
        ByVal hwnd As IntPtr,
        ByVal lpOperation As String,
        ByVal lpFile As String,
        ByVal lpParameters As String,
        ByVal lpDirectory As String,
        ByVal nShowCmd As Int32
        ) As IntPtr

    Private Declare Unicode Function ShellExecuteEx Lib "shell32.dll" Alias "ShellExecuteExW" (ByRef SEI As SHELLEXECUTEINFO) As Integer
#End Region
    Public Sub ShowProperties(FileName As String)
        Dim sei As New SHELLEXECUTEINFO
        ' cbSize must hold the marshalled size of this Unicode, sequential-layout structure, which
        ' the shell checks before using it.
        sei.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(sei)
        sei.lpFile = FileName
        sei.nShow = SW_SHOW
        ' INVOKEIDLIST lets the "properties" verb be resolved through the item's shell context
        ' menu, which supplies the dialog.
        sei.fMask = SEE_MASK_INVOKEIDLIST
        sei.lpVerb = "properties"
        ShellExecuteEx(sei)
    End Sub
    Public Sub Execute(Optional strOperation As String = "open", Optional strFile As String = Nothing, Optional strParameters As String = "", Optional strDirectory As String = "", Optional bytWindowState As Byte = 1)
        If strDirectory = "" Then
            ' Keeps the path up to and including the last backslash: "C:\Docs\a.txt" gives
            ' InStrRev 8, so Mid returns "C:\Docs\"; a path without a backslash gives "".
            strDirectory = Mid(strFile, 1, InStrRev(strFile, "\"))
        End If
        ' bytWindowState is passed straight through as nShowCmd, where the default 1 is
        ' SW_SHOWNORMAL.
        ShellExecute(IntPtr.Zero, strOperation, strFile, strParameters, strDirectory, bytWindowState)
    End Sub
End Module
