' Toggles the main window between a borderless maximized view on the last monitor and a normal
' window on the first monitor, with FullScreenSt recording which view is active. Entering
' maximizes the window, hides the title bar, fills it with the video, reapplies the checked aspect
' ratio, closes any open playlist or explorer form and shows Form4. Leaving restores the layout,
' re-docks any open playlist or explorer beside the window, closes ControlBar and Form4, and
' recenters. Exceptions anywhere in the handler are swallowed.
Imports CSCore
Imports System.Windows.Threading
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Numerics
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub MenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MenuToolStripMenuItem.Click
        Try
            If FullScreenSt = False Then
                ' UBound picks the last monitor, which is the primary one when only one exists.
                ' The 150-pixel offset puts the window inside that screen before maximizing, so it
                ' maximizes there.
                Me.Location = Screen.AllScreens(UBound(Screen.AllScreens)).Bounds.Location + New Point(150, 150)
                Try
                    Dim preference As Integer = 1
                    ' A DWM corner preference of 1 asks for square corners. Any failure of the
                    ' call is ignored so the switch still goes ahead.
                    DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, preference, Marshal.SizeOf(preference))
                Catch ex As Exception

                End Try
                FullScreenSt = True
                PanelTitleBar.Hide()
                Me.FormBorderStyle = FormBorderStyle.None
                MenuToolStripMenuItem.Text = MgItem5
                Me.ShowInTaskbar = False
                Me.WindowState = FormWindowState.Maximized
                Me.Tag = "Maximized"
                ' This sizing runs after WindowState is set to Maximized, so Me.Width and
                ' Me.Height are already the full-screen size.
                VlcControl1.Top = 0
                VlcControl1.Height = Me.Height
                VlcControl1.Left = 0
                VlcControl1.Width = Me.Width
                If ToolStripMenuItem15.Checked = True Then
                    ' Stretch mode uses the window's own size as the ratio, so a 1920 by 1080
                    ' window gives "1920:1080". If no ratio item is checked, the current ratio is
                    ' left unchanged.
                    VlcControl1.Video.AspectRatio = "" & VlcControl1.Width & ":" & VlcControl1.Height & ""
                Else
                    If ToolStripMenuItem10.Checked = True Then
                        VlcControl1.Video.AspectRatio = "16:9"
                    Else
                        If ToolStripMenuItem11.Checked = True Then
                            VlcControl1.Video.AspectRatio = "16:10"
                        Else
                            If ToolStripMenuItem12.Checked = True Then
                                VlcControl1.Video.AspectRatio = "4:3"
                            Else
                                If ToolStripMenuItem13.Checked = True Then
                                    VlcControl1.Video.AspectRatio = "5:4"
                                Else
                                    If ToolStripMenuItem14.Checked = True Then
                                        VlcControl1.Video.AspectRatio = "14:10"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                If Application.OpenForms().OfType(Of FormList).Any Then
                    FormList.Close()
                    ' Closing the list is recorded as it still being open, and Form4's menu item
                    ' is checked to match.
                    My.Settings.FormListCheck = True
                    My.Settings.Save()
                    Form4.ListToolStripMenuItem.Checked = True
                End If
                If Application.OpenForms().OfType(Of Explorer1).Any Then
                    Explorer1.Close()
                    My.Settings.ExpolrerCheck = True
                    My.Settings.Save()
                    Form4.ToolStripMenuItem8.Checked = True
                End If

                ' Copying the image index gives Form4's button the same picture as this form's
                ' button.
                Form4.Button1.ImageIndex = Button1.ImageIndex
                Form4.Show()
                Form4.BringToFront()


            Else
                FullScreenSt = False
                Try
                    Dim preference As Integer = 2
                    ' A preference of 2 asks for rounded corners again in the normal window.
                    DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, preference, Marshal.SizeOf(preference))
                Catch ex As Exception

                End Try

                PanelTitleBar.Show()
                ' The video sits between the menu and title bar at the top and Panel1 at the
                ' bottom, with a 1-pixel margin on each side.
                VlcControl1.Top = MenuStrip1.Height + PanelTitleBar.Height
                VlcControl1.Height = Me.Height - MenuStrip1.Height - Panel1.Height - PanelTitleBar.Height
                VlcControl1.Left = 1
                VlcControl1.Width = Me.Width - 2
                Me.Location = Screen.AllScreens(0).Bounds.Location + New Point(100, 100)
                Me.FormBorderStyle = FormBorderStyle.None
                Me.WindowState = FormWindowState.Normal
                Me.Tag = "Normal"
                MenuToolStripMenuItem.Text = MgItem6
                Cursor.Show()
                Timer3.Start()
                ControlBar.Close()

                Me.ShowInTaskbar = True
                If Application.OpenForms().OfType(Of FormList).Any Then
                    My.Settings.FormListCheck = True
                    My.Settings.Save()
                    ListToolStripMenuItem.Checked = True
                    Me.AddOwnedForm(FormList)
                    FormList.Show()
                    ' The playlist is owned by this window and placed 2 pixels below it, at the
                    ' same width.
                    FormList.Top = Me.Top + Me.Height + 2
                    FormList.Left = Me.Left
                    FormList.Width = Me.Width
                End If
                ' An explorer whose Tag is "Maximized" is left where it is.
                If Application.OpenForms().OfType(Of Explorer1).Any AndAlso Explorer1.Tag.ToString() <> "Maximized" Then
                    My.Settings.ExpolrerCheck = True
                    My.Settings.Save()
                    ToolStripMenuItem8.Checked = True
                    If My.Settings.ExploDock = True Then
                        Me.AddOwnedForm(Explorer1)
                    End If
                    Explorer1.Show()
                    If My.Settings.ExploDock = True Then
                        Explorer1.Top = Me.Top
                        Explorer1.Left = Me.Left + Me.Width + 2
                        ' When docked, the explorer sits 2 pixels right of the window and is
                        ' taller by the height of its Panel2.
                        Explorer1.Height = Me.Height + Explorer1.Panel2.Height
                    End If
                End If

                Form4.Close()

                CenterForm(Me, Nothing)
                Me.BringToFront()

            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
