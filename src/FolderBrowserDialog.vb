' Wraps a native folder-chooser call so that callers set an owner window, title and starting
' folder through properties, then call ShowDialog. ShowDialog passes those values and a fixed-size
' buffer to the native function. Only when that function reports success is the buffer copied into
' SelectPath and OK returned.
Imports System
Imports System.Windows
Imports System.Text
Imports System.Runtime.InteropServices

Public Class FolderBrowserDialog
    ''' <summary>
    ''' Buffer size in characters, used both as the StringBuilder capacity and as the length
    ''' argument, so the native side is told exactly how much room it has.
    ''' </summary>
    Private Const MAX_DIR_PATH = 248
    Private m_Handle As IntPtr
    Private m_Description As String
    Private m_RootFolder As String
    Private m_SelectPath As String

    ''' <summary>
    ''' The Unicode modifier marshals the strings as UTF-16, and the library is loaded on first
    ''' call.
    ''' </summary>
    Protected Declare Unicode Function FentaToOpenFolderDialog Lib "Plugins\x86\fentaToUtil.DLL" _
     (ByVal wnd As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal title As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal folder As String, _
      ByVal filename As StringBuilder, ByVal length As Integer, ByVal flag As Integer) As Boolean


    Public Sub New()
        Handle = IntPtr.Zero
    End Sub
    Public Sub New(ByVal hwnd As IntPtr)
        Handle = hwnd
    End Sub

    Public Property Handle() As IntPtr
        Get
            Return m_Handle
        End Get
        Set(ByVal Value As IntPtr)
            m_Handle = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property
    Public Property RootFolder() As String
        Get
            Return m_RootFolder
        End Get
        Set(ByVal Value As String)
            m_RootFolder = Value
        End Set
    End Property
    Public Property SelectPath() As String
        Get
            Return m_SelectPath
        End Get
        Set(ByVal Value As String)
            m_SelectPath = Value
        End Set
    End Property

    Public Function ShowDialog() As System.Windows.Forms.DialogResult
        Dim filename As New System.Text.StringBuilder(MAX_DIR_PATH)
        ' A False return, whatever its cause, leads to Cancel, and SelectPath then keeps its
        ' previous value.
        If FentaToOpenFolderDialog(Handle, Description, RootFolder, filename, MAX_DIR_PATH, 0) Then
            SelectPath = filename.ToString
            Return Windows.Forms.DialogResult.OK
        Else
            Return Windows.Forms.DialogResult.Cancel
        End If
    End Function

End Class
