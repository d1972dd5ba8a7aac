' Declares the Win32 entry points and constants this form uses to set desktop window manager
' attributes and to move the window without a standard title bar. Releasing mouse capture and then
' sending a caption press makes Windows run its usual drag loop.
Imports System
Imports System.IO
Imports System.IO.Pipes
Imports System.ComponentModel
Imports System.Threading
Imports CSCore.Streams.SampleConverter
Imports CSCore.CoreAudioAPI
Imports System.Runtime.InteropServices
Imports System.Net.WebRequestMethods
Imports File = System.IO.File
Imports Path = System.IO.Path
Imports FileInfo = System.IO.FileInfo
Imports Directory = System.IO.Directory
Imports System.Runtime.InteropServices.ComTypes

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public total As TimeSpan

    ''' <summary>
    ''' pvAttribute is passed by reference and cbAttribute gives its size in bytes (4 for an
    ''' Integer). The return value is an HRESULT, zero on success.
    ''' </summary>
    <DllImport("dwmapi.dll")>
    Private Shared Function DwmSetWindowAttribute(ByVal hWnd As IntPtr, ByVal dwAttribute As Integer, ByRef pvAttribute As Integer, ByVal cbAttribute As Integer) As Integer
    End Function

    Private Const DWMWA_WINDOW_CORNER_PREFERENCE As Integer = 33
    ''' <summary>
    ''' Sent with HTCAPTION as wParam, this makes Windows treat the press as a title-bar click and
    ''' start moving the window.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HTCAPTION As Integer = &H2

    <DllImport("user32.dll")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Capture must be released before that message is sent, so the system move loop can take the
    ''' mouse.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function


    Private originalBounds1 As Rectangle

    Private components As System.ComponentModel.IContainer

End Class
