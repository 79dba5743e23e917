Option Explicit On

Imports System.Drawing
Imports System.Runtime.InteropServices

''' <summary>
''' Gets the Windows shell icon for a file through SHGetFileInfo.
''' </summary>
Public Class clsGraphics
    Private Const SHGFI_ICON As Int32 = &H100
    Private Const SHGFI_SMALLICON As Int32 = &H1
    Private Const SHGFI_LARGEICON As Int32 = &H0

    'Standard API win function for retreiving Windows style icons for 
    'folders, drives, files etc directly from the windows system 
    Private Declare Ansi Function SHGetFileInfo Lib "shell32" Alias "SHGetFileInfoA" ( _
        ByVal pszPath As String, _
        ByVal dwFileAttributes As Int32, _
        ByRef psfi As SHFILEINFO, _
        ByVal cbFileInfo As Int32, _
        ByVal uFlags As Int32) _
        As Int32

    'Frees the icon handle that SHGetFileInfo hands over
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' The field order and the fixed 260 and 80 character sizes must match the native SHFILEINFO
    ''' layout, because Marshal.SizeOf(shi) is passed as the buffer size.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr 'Handle to the icon that represents the file
        Public iIcon As Int32 'Index of the icon
        Public dwAttributes As Int32 'SFGAO_ flags
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260), VBFixedString(260)> _
        Public szDisplayName As String     'Display name (or path)
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80), VBFixedString(80)> _
        Public szTypeName As String    'Type Name
    End Structure

    ' ========================================================================
    ' = Get the icon of the Windows defined file type for a given name
    ' ========================================================================
    Public Function Extract(ByVal File As String, ByVal Size As IconSize) As Icon

        Dim shi As SHFILEINFO
        Dim uFlags As Int32
        Dim ico As Icon

        ' Any size other than Large asks for the small icon. SHGFI_LARGEICON is 0, so Large needs
        ' no extra flag.
        Select Case Size
            Case IconSize.Large
                uFlags = SHGFI_ICON
            Case Else
                uFlags = SHGFI_ICON Or SHGFI_SMALLICON
        End Select

        ' The return value is ignored, so on failure hIcon stays zero and Nothing is returned.
        ' SHGFI_USEFILEATTRIBUTES is not passed, so File must be an existing path.
        SHGetFileInfo(File, 0, shi, Marshal.SizeOf(shi), uFlags)
        If shi.hIcon = IntPtr.Zero Then Return Nothing

        ' FromHandle does not own the handle, so the icon is copied and the handle freed
        ico = CType(Icon.FromHandle(shi.hIcon).Clone(), Icon)
        DestroyIcon(shi.hIcon)

        Return ico

    End Function

    ' ========================================================================
    ' = Get the icon of the Windows defined file type for a given name
    ' ========================================================================
    Public Function Extract(ByVal File As String) As Icon
        ' With no size given, the small icon is returned.
        Return Extract(File, IconSize.Small)
    End Function
End Class

Public Enum IconSize
    Small
    Large
End Enum
