' Fills the folder tree and ListView1 either from a remote listing text or from local directories.
' The remote text is split into lines. A line starting with "1^" is a group header whose second ^
' field is its display name, and the lines after it, up to the next header, are entries of the
' form name^value. LoadInternetNode and LoadListViewHttp show only the headers, while
' LoadSubFolders expands one header into its entries or a local node into its visible subfolders.
' LoadListViewAsync runs LoadListViewWorker off the UI thread and then calls LoadStars.
' LoadInternetNode, LoadSubFolders and LoadListViewHttp end silently on any error, keeping
' whatever they added before it.
Imports System
Imports System.IO
Imports System.Threading
Imports TagLib
Imports System.Threading.Tasks
Imports System.Threading.Tasks.Task
Imports Vlc.DotNet.Core
Imports Vlc.DotNet.Core.Interops
Imports Timer = System.Timers.Timer
Imports CSCore
Imports CSCore.Codecs
Imports CSCore.SoundOut
Imports Subs_Player_2.YoutubeLock
Imports System.Threading.Tasks.Dataflow
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Http
Imports System.Drawing.Text
Imports Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    Private Async Sub LoadInternetNode(MyInternet As TreeNode)
        Try
            ' Spins while ProCountDate is 11, pumping messages so the form stays responsive; other
            ' event handlers can run during this wait.
            While ProCountDate = 11
                Application.DoEvents()
            End While

            ' And binds tighter than Or, so this reads (ProDate >= Now And ProCodition = 1 And
            ' ProCodition2 <> 0) Or ProCountDate < 0; with And/Or every operand is evaluated, none
            ' short-circuits.
            If ProDate >= Now And ProCodition = 1 And ProCodition2 <> 0 Or ProCountDate < 0 Then
                ' Waits until TreeView1 is enabled again before fetching.
                While TreeView1.Enabled = False
                    Application.DoEvents()
                End While
                ' The request address is the Badree result with a fixed path appended.
                Dim usuar = Badree("8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_(")
                Dim stringUser As String = usuar & "/SPlayerBasics/base0210/smplayer.smtx"

                Dim Ctk As New CancellationTokenSource()
                Dim CurrentString = Await GetHttpString(stringUser, Ctk)
                ' An empty reply, or one that looks like an HTML or script page rather than
                ' listing text, triggers one retry from a second fixed address.
                If CurrentString = "" Or CurrentString.Contains("<!doctype html>") Or CurrentString.Contains("function()") Or CurrentString.Contains("</script>") Then
                    Dim Ctk2 As New CancellationTokenSource()
                    CurrentString = Await GetHttpString("https://files.example/smplayer.smtx", Ctk2)
                End If

                Dim items As New List(Of String)
                ' Blank or whitespace-only lines are dropped before parsing.
                items.AddRange(CurrentString.Split(vbCrLf).Where(Function(s) Not String.IsNullOrWhiteSpace(s)))

                For Each l As String In items
                    ' Strips any CR or LF still left on a piece, so header tests compare clean
                    ' text.
                    l = l.Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                    If Mid(l, 1, 2) = "1^" Then
                        ' The Tag keeps the whole header line, which LoadSubFolders later matches
                        ' exactly. A header with nothing after ^ throws here, and the empty Catch
                        ' then ends the load.
                        Dim TreeInternetNode = New TreeNode With {.Text = l.Split("^")(1), .Tag = l}
                        Dim Treetemp = TreeInternetNode
                        ' The "..." child gives the node an expand glyph before its entries are
                        ' fetched.
                        Treetemp.Nodes.Add("...")
                        MyInternet.Nodes.Add(Treetemp)
                    End If
                Next
            End If
        Catch
        End Try
    End Sub
    Private Async Sub LoadSubFolders(ParentNode As TreeNode)
        Try
            Dim selected = ParentNode.Tag.ToString
            ' A root node has no Parent, so this throws and nothing is loaded. Only a parent whose
            ' Tag text is "1" takes the remote path.
            Dim parentS As String = ParentNode.Parent.Tag.ToString

            If parentS = "1" Then

                While ProCountDate = 11
                    Application.DoEvents()
                End While

                If ProDate >= Now And ProCodition = 1 And ProCodition2 <> 0 Or ProCountDate < 0 Then
                    While TreeView1.Enabled = False
                        Application.DoEvents()
                    End While

                    If Mid(selected, 1, 2) = "1^" Then
                        Dim usuar = Badree("8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_(")
                        Dim stringUser As String = usuar & "/SPlayerBasics/base0210/smplayer.smtx"

                        Dim Ctk As New CancellationTokenSource()
                        Dim CurrentString = Await GetHttpString(stringUser, Ctk)
                        If CurrentString = "" Or CurrentString.Contains("<!doctype html>") Or CurrentString.Contains("function()") Or CurrentString.Contains("</script>") Then
                            Dim Ctk2 As New CancellationTokenSource()
                            CurrentString = Await GetHttpString("https://files.example/smplayer.smtx", Ctk2)
                        End If

                        Dim items As New List(Of String)
                        items.AddRange(CurrentString.Split(vbCrLf).Where(Function(s) Not String.IsNullOrWhiteSpace(s)))
                        For i As Integer = 0 To items.Count - 1
                            items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                            ' Finds the header line equal to the selected Tag. For lines "1^Rock",
                            ' "A^u1", "B^u2", "1^Jazz", selecting Rock adds nodes A (Tag u1) and B
                            ' (Tag u2) and stops at "1^Jazz".
                            If items(i) = selected AndAlso i + 1 <= items.Count - 1 Then
                                i += 1
                                items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                                ' Walks the entries after the header until the next header or the
                                ' end of the list.
                                While Mid(items(i), 1, 2) <> "1^"
                                    items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                                    If Mid(items(i), 1, 2) <> "1^" Then
                                        ' Text is the part before ^ and Tag the part after it. An
                                        ' entry without ^ throws, which ends the loop through the
                                        ' Catch.
                                        Dim InternetSubNode = New TreeNode With {.Text = items(i).Split("^")(0), .Tag = items(i).Split("^")(1)}
                                        ParentNode.Nodes.Add(InternetSubNode)
                                    End If
                                    ' Stops at the last line so i never runs past the list.
                                    If i + 1 > items.Count - 1 Then Exit While
                                    i += 1
                                    items(i) = items(i).Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                                End While
                            End If
                        Next
                        ' A remote node never falls through to the directory listing below. When
                        ' the check fails or selected is not a header, selected is used as a
                        ' directory path instead.
                        Exit Sub
                    End If
                End If
            End If

            ' Any exception here, such as a folder that cannot be read, ends the listing with the
            ' nodes added so far.
            For Each subFolder As String In Directory.GetDirectories(selected)
                Dim dirInfo As New DirectoryInfo(subFolder)
                If IsVisibleFolder(dirInfo) Then

                    Dim newNode As New TreeNode(dirInfo.Name)
                    ' A trailing separator keeps the Tag a folder path for later listings.
                    newNode.Tag = dirInfo.FullName & IO.Path.DirectorySeparatorChar

                    ' The "..." placeholder is added only when at least one subfolder passes
                    ' IsVisibleFolder, so empty folders show no expand glyph.
                    If dirInfo.GetDirectories.Any(Function(d) IsVisibleFolder(d)) Then
                        newNode.Nodes.Add("...")
                    End If

                    ParentNode.Nodes.Add(newNode)
                End If
            Next
        Catch
        End Try
    End Sub
    Private Async Sub LoadListViewHttp()
        Try
            While ProCountDate = 11
                Application.DoEvents()
            End While

            ' Unlike the tree loaders, this one does not wait for TreeView1 to be enabled.
            If ProDate >= Now And ProCodition = 1 And ProCodition2 <> 0 Or ProCountDate < 0 Then
                Dim usuar = Badree("8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_(")
                Dim stringUser As String = usuar & "/SPlayerBasics/base0210/smplayer.smtx"

                Dim Ctk As New CancellationTokenSource()
                Dim CurrentString = Await GetHttpString(stringUser, Ctk)
                If CurrentString = "" Or CurrentString.Contains("<!doctype html>") Or CurrentString.Contains("function()") Or CurrentString.Contains("</script>") Then
                    Dim Ctk2 As New CancellationTokenSource()
                    CurrentString = Await GetHttpString("https://files.example/smplayer.smtx", Ctk2)
                End If

                ' Clear removes the columns as well as the items, so both columns are rebuilt on
                ' each load; the first takes the width left after the 80-pixel second column.
                ListView1.Clear()

                ' Establece el modo de vista a Details
                ListView1.View = View.Details
                ' Permitir seleccionar la fila completa
                ListView1.FullRowSelect = True
                ' Agrega una columna para el nombre del archivo
                ListView1.Columns.Add("Fold", ListView1.Width - 80)
                ' Agrega una columna para el tamaño del archivo
                ListView1.Columns.Add("Attr", 80)

                Dim items As New List(Of String)
                items.AddRange(CurrentString.Split(vbCrLf).Where(Function(s) Not String.IsNullOrWhiteSpace(s)))

                For Each l As String In items
                    l = l.Replace(vbLf, "").Replace(vbCr, "").Replace(vbCrLf, "")
                    If Mid(l, 1, 2) = "1^" Then
                        ' Only headers are listed, each with the same full-line Tag form that
                        ' LoadInternetNode uses.
                        Dim item As New ListViewItem With {.Text = l.Split("^")(1), .Tag = l}
                        item.SubItems.Add("Folder")
                        ListView1.Items.Add(item)
                    End If
                Next
            End If
        Catch
        End Try
    End Sub

    Private Async Sub LoadListViewAsync(path As String)
        ' Cancela carga anterior si existe
        _listViewCts?.Cancel()
        ' Each call owns a fresh token source, so a newer load cancels only the one before it.
        _listViewCts = New CancellationTokenSource()
        Dim ct = _listViewCts.Token

        ListView1.BeginUpdate()
        ListView1.Clear()

        ' Establece el modo de vista a Details
        ListView1.View = View.Details
        ' Permitir seleccionar la fila completa
        ListView1.FullRowSelect = True
        ' Agrega una columna para el nombre del archivo
        ListView1.Columns.Add("Fold", ListView1.Width - 80)
        ' Agrega una columna para el tamaño del archivo
        ListView1.Columns.Add("Atrr", 80)

        ' The list stays disabled with a wait cursor until LoadStars runs. A cancelled load skips
        ' LoadStars, so the newer load is what re-enables it.
        ListView1.Enabled = False
        ListView1.Cursor = Cursors.WaitCursor

        Try
            ' The token goes both to Task.Run and to the worker. A token already cancelled before
            ' the task starts raises OperationCanceledException here.
            Await Task.Run(Sub() LoadListViewWorker(path, ct), ct)
        Catch ex As OperationCanceledException
            ' Ignorar: fue cancelado, no se refresca UI
        Finally
            ' EndUpdate sits in Finally so it always pairs with BeginUpdate, even on cancellation
            ' or error. It comes before LoadStars: re-enabling repaints the list, which must by
            ' then be laid out with its new rows.
            ListView1.EndUpdate()

            ' Invoke from the UI thread runs LoadStars synchronously.
            If Not ct.IsCancellationRequested Then
                ' Solo refrescar si no fue cancelado
                ListView1.Invoke(Sub() LoadStars())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after a ListView1 load: the list is usable again (BackTool_Click
    ''' waits for this).
    ''' </summary>
    Private Sub LoadStars()
        ListView1.Enabled = True
        ListView1.Cursor = Cursors.Default
    End Sub

End Class
