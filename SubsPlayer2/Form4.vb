' Declares the form's controls, two Win32 interop functions and constants for window styling. The
' constructor builds the controls through InitializeComponent, and Dispose releases the component
' container before the base form cleans up.
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ColorToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Despite its name this field is typed as a Label, so only Label members are available on it.
    ''' </summary>
    Friend WithEvents PictureBox1 As Label
    Friend WithEvents ListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button9 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents TrackBar2 As CSlider.ColorSlider
    Friend WithEvents ImageList2 As ImageList
    Friend WithEvents TrackBar1 As CSlider.ColorSlider
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents AdjustSubsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PageSetupDialog1 As PageSetupDialog
    Friend WithEvents Button15 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents Button13 As Button
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator

    Private Const DWMWA_WINDOW_CORNER_PREFERENCE As Integer = 33
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200

    ''' <summary>
    ''' Dim at class level makes this a private per-form field starting at zero.
    ''' </summary>
    Dim PosScroll As Integer = 0

    ''' <summary>
    ''' PreserveSig True returns the HRESULT as the Integer result instead of throwing; cbAttribute
    ''' should be the Integer's size, 4.
    ''' </summary>
    <DllImport("dwmapi.dll", PreserveSig:=True)>
    Private Shared Function DwmSetWindowAttribute(ByVal hWnd As IntPtr, ByVal dwAttribute As Integer, ByRef pvAttribute As Integer, ByVal cbAttribute As Integer) As Integer
    End Function

    Private Declare Function GetActiveWindow Lib "user32" () As IntPtr

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, managed components are left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally ensures the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
