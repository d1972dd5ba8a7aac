' Runs settings migration at startup and takes command-line arguments from later launches of the
' running single instance. The text after the prefix s in an argument is passed to Form1 by
' putting it in TextBox4 and calling Button5_Click_1.
Imports System
Imports Microsoft.VisualBasic.ApplicationServices


Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) _
            Handles Me.Startup

            ' The upgrade and start-date reset run once, because the flag is cleared and saved.
            If My.Settings.MustUpgrade Then
                My.Settings.Upgrade()
                My.Settings.MustUpgrade = False
                My.Settings.StartDate = Now().Date
                My.Settings.Save()
            End If

        End Sub


        Private Sub MyApplication_StartupNextInstance(sender As Object, e As StartupNextInstanceEventArgs) _
            Handles Me.StartupNextInstance
            Dim s As String = ""

            Dim Suffix As String = ""
            ' Each argument that starts with s overwrites Suffix, so the last matching argument
            ' wins.
            For Each arg As String In e.CommandLine
                If arg.ToLower.StartsWith(s) Then
                    Suffix = arg.Remove(0, s.Length)
                End If
            Next
            ' If no argument matched, Suffix stays empty, so a message is shown and nothing is
            ' loaded.
            If Suffix = "" Then
                MsgBox("Δεν είναι σωστός τύπος αρχείου", , "Subs Player")
                Exit Sub
            End If
            Try
                Form1.TextBox4.Text = ""
                Form1.TextBox4.Text = Suffix
                Form1.Button5_Click_1(sender, e)
            Catch ex As Exception
                ' Any exception clears the text box, so no stale value remains.
                Form1.TextBox4.Text = ""
            End Try
        End Sub

    End Class

End Namespace
