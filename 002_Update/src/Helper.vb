Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Public Class Helper
    <DllImport("user32.dll")> _
    Public Shared Function GetDC(ByVal hWnd As HandleRef) As IntPtr
    End Function
    <DllImport("user32.dll")> _
    Private Shared Function ReleaseDC(ByVal hWnd As HandleRef, ByVal hDC As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' An empty string means the DPI has not been read yet; the getter fills it from GetDPI on
    ''' first read, and setting it back to "" makes the next read measure again.
    ''' </summary>
    Private Shared mSystemDPI As String = ""
    Private Shared mPublicDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments)
    ''' <summary>
    ''' Folder that holds the running assembly's file, read once when the class is first used.
    ''' </summary>
    Private Shared mAddInInstallFolder As String = System.IO.Path.GetDirectoryName((System.Reflection.Assembly.GetExecutingAssembly().Location))

    Public Shared Property SystemDPI() As String

        Get
            If mSystemDPI = "" Then
                mSystemDPI = GetDPI()
            End If
            Return mSystemDPI
        End Get

        Set(ByVal value As String)
            mSystemDPI = value
        End Set
    End Property
    Public Shared Property PublicDocumentFolder() As String
        Get
            Return mPublicDocumentFolder
        End Get
        Set(ByVal value As String)
            mPublicDocumentFolder = value
        End Set
    End Property
    Public Shared Property AddInInstallFolder() As String
        Get
            Return mAddInInstallFolder
        End Get
        Set(ByVal value As String)
            mAddInInstallFolder = value
        End Set

    End Property

    ''' <summary>
    ''' Takes a device context for the whole screen (GetDC with no window), wraps it in a Graphics
    ''' to read the horizontal DPI as text, for example "96" on a 96 DPI screen. The Finally
    ''' releases the context even if creating the Graphics throws.
    ''' </summary>
    Private Shared Function GetDPI() As String
        Dim lIntPtr As IntPtr = GetDC(Nothing)
        Try
            Using lgraphics As Graphics = Graphics.FromHdc(lIntPtr)
                Return lgraphics.DpiX.ToString
            End Using
        Finally
            ReleaseDC(Nothing, lIntPtr)
        End Try
    End Function
End Class
