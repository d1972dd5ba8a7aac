' Loads the interface language chosen from the language menu and applies it to the main window.
' For any language other than Greek, it reads a matching .lng file from the lang folder beside the
' executable. It splits that file into seven blank-line-separated blocks and stores each block in
' its own setting as one string joined by ChrW(160). It then splits the first block again and
' assigns its entries by fixed index to menus, tooltips, labels and string fields. Greek only sets
' the language codes and asks for a restart; every choice is saved as MainLang and checked.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class Form1
    Inherits Form

    Public Sub MenuSubItem2_Click(sender As Object, e As EventArgs)
        ' With On Error Resume Next, a failing statement is skipped and the handler carries on, so
        ' an index past the end of a short language list leaves that control's text unchanged
        ' instead of aborting.
        On Error Resume Next
        ' Any open Explorer1 and FormList windows are closed through their default instances
        ' before the language changes.
        If (Application.OpenForms.OfType(Of Explorer1).Any) Then
            Explorer1.Close()
        End If
        If Application.OpenForms.OfType(Of FormList).Any() Then
            FormList.Close()
        End If

        ' TryCast yields Nothing when the sender is not a menu item.
        Dim ToolSer = TryCast(sender, ToolStripMenuItem)
        If (ToolSer IsNot Nothing) And ToolSer.Text <> "Ελληνικά" Then
            Dim LanguageToUse As String = ""

            ' The seven settings are built up with &= below, so they are emptied first; without
            ' this, choosing a language twice would append the new strings after the old ones and
            ' shift every index.
            My.Settings.Form1Lang = ""
            My.Settings.ExplorerLang = ""
            My.Settings.FormListLang = ""
            My.Settings.Mp3InfoLang = ""
            My.Settings.AudioOutLang = ""
            My.Settings.LicenLang = ""
            My.Settings.SubLang = ""

            My.Settings.Form1Flag = ToolSer.Text

            ' All entries in the language menu are unchecked here; the chosen one is checked at
            ' the end. The Greek branch skips this step.
            For Each item As ToolStripMenuItem In LamgMenuItem.DropDownItems
                item.Checked = False
            Next

            ' Only the top level of the lang folder is searched. The first file named exactly
            ' "<menu text>.lng" is read as UTF-8; if none matches, LanguageToUse stays empty.
            For Each oFile As String In My.Computer.FileSystem.GetFiles(Application.StartupPath & "\lang", FileIO.SearchOption.SearchTopLevelOnly, "*.lng")
                If Path.GetFileName(oFile) = CType(sender, ToolStripMenuItem).Text & ".lng" Then
                    LanguageToUse = File.ReadAllText(oFile, Encoding.UTF8)
                    Exit For
                End If
            Next

            ' Splitting on CR alone leaves the LF of each CRLF at the start of the next piece. A
            ' blank line therefore becomes a piece that is exactly vbLf, and that piece separates
            ' blocks. Example: "A" CRLF "B" CRLF CRLF "C" splits into "A", LF+"B", LF, LF+"C".
            Dim sbytBuffer() As String = LanguageToUse.Split(vbCr)

            Dim numOfLines As Integer = sbytBuffer.Length
            Dim lineNum = 0
            ' Each inner loop strips the leading LF, appends the piece plus ChrW(160) to one
            ' setting, and stops at a vbLf piece; the following lineNum += 1 steps over that
            ' separator. In the example, Form1Lang becomes "A"+NBSP+"B"+NBSP and ExplorerLang gets
            ' "C". If the file is empty, the single empty piece gives Form1Lang one NBSP and the
            ' rest stay empty.
            While lineNum <= numOfLines

                While lineNum < numOfLines AndAlso sbytBuffer(lineNum) <> vbLf
                    sbytBuffer(lineNum) = sbytBuffer(lineNum).Replace(vbLf, "")
                    My.Settings.Form1Lang &= sbytBuffer(lineNum) & ChrW(160)
                    lineNum += 1
                End While
                lineNum += 1
                While lineNum < numOfLines AndAlso sbytBuffer(lineNum) <> vbLf
                    sbytBuffer(lineNum) = sbytBuffer(lineNum).Replace(vbLf, "")
                    My.Settings.ExplorerLang &= sbytBuffer(lineNum) & ChrW(160)
                    lineNum += 1
                End While
                lineNum += 1
                While lineNum < numOfLines AndAlso sbytBuffer(lineNum) <> vbLf
                    sbytBuffer(lineNum) = sbytBuffer(lineNum).Replace(vbLf, "")
                    My.Settings.FormListLang &= sbytBuffer(lineNum) & ChrW(160)
                    lineNum += 1
                End While
                lineNum += 1
                While lineNum < numOfLines AndAlso sbytBuffer(lineNum) <> vbLf
                    sbytBuffer(lineNum) = sbytBuffer(lineNum).Replace(vbLf, "")
                    My.Settings.Mp3InfoLang &= sbytBuffer(lineNum) & ChrW(160)
                    lineNum += 1
                End While
                lineNum += 1
                While lineNum < numOfLines AndAlso sbytBuffer(lineNum) <> vbLf
                    sbytBuffer(lineNum) = sbytBuffer(lineNum).Replace(vbLf, "")
                    My.Settings.AudioOutLang &= sbytBuffer(lineNum) & ChrW(160)
                    lineNum += 1
                End While
                lineNum += 1
                While lineNum < numOfLines AndAlso sbytBuffer(lineNum) <> vbLf
                    sbytBuffer(lineNum) = sbytBuffer(lineNum).Replace(vbLf, "")
                    My.Settings.LicenLang &= sbytBuffer(lineNum) & ChrW(160)
                    lineNum += 1
                End While
                lineNum += 1
                While lineNum < numOfLines AndAlso sbytBuffer(lineNum) <> vbLf
                    sbytBuffer(lineNum) = sbytBuffer(lineNum).Replace(vbLf, "")
                    My.Settings.SubLang &= sbytBuffer(lineNum) & ChrW(160)
                    lineNum += 1
                    ' The last block also ends once the final piece has been read.
                    If lineNum = sbytBuffer.Length Then Exit While
                End While
                ' If pieces remain after the seventh block, the separator is skipped and the outer
                ' loop starts over, appending later blocks to the same seven settings from
                ' Form1Lang onward; otherwise reading ends.
                If lineNum < sbytBuffer.Length - 1 Then lineNum += 1 Else Exit While
                Continue While
            End While

            ToolStripMenuItem5.Visible = False
            ToolStripMenuItem6.Visible = False
            ' Because every entry is followed by ChrW(160), the split ends with one extra empty
            ' element. Index n is the (n+1)-th line of the first block.
            Dim sboMiLanFullSc As String() = My.Settings.Form1Lang.Split(ChrW(160))
            ToolStripMenuItem1.Text = sboMiLanFullSc(0)
            ToolStripMenuItem2.Text = sboMiLanFullSc(1)
            exo1ToolStripMenuItem.Text = sboMiLanFullSc(2)
            MemplayToolStripMenuItem.Text = sboMiLanFullSc(3)
            ToolStripMenuItem3.Text = sboMiLanFullSc(4)
            ΒίντεοToolStripMenuItem.Text = sboMiLanFullSc(5)
            ΑναλόγίαToolStripMenuItem.Text = sboMiLanFullSc(6)
            ToolStripMenuItem15.Text = sboMiLanFullSc(7)
            ΑποκοπήToolStripMenuItem.Text = sboMiLanFullSc(8)
            Subs1ToolStripMenuItem.Text = sboMiLanFullSc(9)
            Lang1ToolStripMenuItem.Text = sboMiLanFullSc(10)
            ColorToolStripMenuItem.Text = sboMiLanFullSc(11)
            SubsToolStripMenuItem.Text = sboMiLanFullSc(12)
            SubMenuItem.Text = sboMiLanFullSc(13)
            Deinter1ToolStripMenuItem.Text = sboMiLanFullSc(14)
            Deinter2ToolStripMenuItem.Text = sboMiLanFullSc(15)
            Deinter3ToolStripMenuItem.Text = sboMiLanFullSc(16)
            ΉχοςToolStripMenuItem.Text = sboMiLanFullSc(17)
            ChannnelsToolStripMenuItem.Text = sboMiLanFullSc(18)
            Ch1ToolStripMenuItem.Text = sboMiLanFullSc(19)
            Ch2ToolStripMenuItem.Text = sboMiLanFullSc(20)
            Ch6ToolStripMenuItem.Text = sboMiLanFullSc(21)
            Ch8ToolStripMenuItem.Text = sboMiLanFullSc(22)
            exdirxToolStripMenuItem.Text = sboMiLanFullSc(23)
            ΠρόσθεταToolStripMenuItem.Text = sboMiLanFullSc(25)
            ToolStripMenuItem4.Text = sboMiLanFullSc(26)
            ListToolStripMenuItem.Text = sboMiLanFullSc(27)
            OnTopToolStripMenuItem.Text = sboMiLanFullSc(28)
            PanelBarToolStripMenuItem.Text = sboMiLanFullSc(29)
            StreamToolStripMenuItem.Text = sboMiLanFullSc(30)
            Meth1ToolStripMenuItem.Text = sboMiLanFullSc(31)
            Meth2ToolStripMenuItem.Text = sboMiLanFullSc(32)
            Meth3ToolStripMenuItem.Text = sboMiLanFullSc(33)
            Meth4ToolStripMenuItem.Text = sboMiLanFullSc(34)
            Meth5ToolStripMenuItem.Text = sboMiLanFullSc(35)
            ΒοήθειαToolStripMenuItem.Text = sboMiLanFullSc(36)
            UpdatePlToolStripMenuItem.Text = sboMiLanFullSc(37)
            ToolStripMenuItem7.Text = sboMiLanFullSc(38)
            EnableGPro.Text = sboMiLanFullSc(39)
            ΠερίToolStripMenuItem.Text = sboMiLanFullSc(40)
            LamgMenuItem.Text = sboMiLanFullSc(41)

            ' The flag image and LangVlc are picked from the menu text saved in Form1Flag. LangVlc
            ' holds comma-separated language codes. A text not listed here changes neither the
            ' image nor LangVlc.
            Select Case My.Settings.Form1Flag
                Case "Deutsch"
                    LamgMenuItem.Image = My.Resources.Deutsch
                    My.Settings.LangVlc = "de,en"
                Case "English"
                    LamgMenuItem.Image = My.Resources.English
                    My.Settings.LangVlc = "en,eng"
                Case "Française"
                    LamgMenuItem.Image = My.Resources.Française
                    My.Settings.LangVlc = "fr,en"
                Case "Italiano"
                    LamgMenuItem.Image = My.Resources.Italiano
                    My.Settings.LangVlc = "it,en"
                Case "Português"
                    LamgMenuItem.Image = My.Resources.Português
                    My.Settings.LangVlc = "pt,por,en"
                Case "Spanish"
                    LamgMenuItem.Image = My.Resources.Spanish
                    My.Settings.LangVlc = "es,esp,en"
                Case "Russian"
                    LamgMenuItem.Image = My.Resources.russian
                    My.Settings.LangVlc = "ru,en"
            End Select


            FullScToolStripMenuItem.Text = sboMiLanFullSc(42)
            ' Entry 42 serves as both the menu text and the Button13 tooltip and is also kept in
            ' MgItem8. Entry 43 is reused the same way for MgItem6.
            ToolTip1.SetToolTip(Button13, sboMiLanFullSc(42))

            MgItem8 = sboMiLanFullSc(42)
            MenuToolStripMenuItem.Text = sboMiLanFullSc(43)
            MgItem6 = sboMiLanFullSc(43)


            EmfaToolStripMenuItem.Text = sboMiLanFullSc(44)
            PanBarToolStripMenuItem.Text = sboMiLanFullSc(45)
            Label1.Text = sboMiLanFullSc(46)
            ' Several tooltips reuse menu entries: Button5 gets 1, Button10 gets 26, Button8 gets
            ' 27 and Button4 gets 17.
            ToolTip1.SetToolTip(Button5, sboMiLanFullSc(1))
            ToolTip1.SetToolTip(Button10, sboMiLanFullSc(26))
            ToolTip1.SetToolTip(Button8, sboMiLanFullSc(27))
            ToolTip1.SetToolTip(Button6, sboMiLanFullSc(47))
            ToolTip1.SetToolTip(Button7, sboMiLanFullSc(48))
            ToolTip1.SetToolTip(Button11, sboMiLanFullSc(49))
            ToolTip1.SetToolTip(Button12, sboMiLanFullSc(50))
            ToolTip1.SetToolTip(Button4, sboMiLanFullSc(17))
            ToolTip1.SetToolTip(TrackBar2, sboMiLanFullSc(51))

            ' Entry 51 serves as both the TrackBar2 tooltip and the LangVolume string.
            LangVolume = sboMiLanFullSc(51)


            MgItem1 = sboMiLanFullSc(52)
            MgItem2 = sboMiLanFullSc(53)
            MgItem3 = sboMiLanFullSc(54)
            MgItem5 = sboMiLanFullSc(55)

            MgItem7 = sboMiLanFullSc(56)
            MgItem9 = sboMiLanFullSc(57)
            MgItem10 = sboMiLanFullSc(58)
            MgItem11 = sboMiLanFullSc(59)
            MgItem12 = sboMiLanFullSc(60)
            MgItem13 = sboMiLanFullSc(61)
            MgItem14 = sboMiLanFullSc(62)
            AudTxt2 = sboMiLanFullSc(63)
            OnToolStripMenuItem.Text = sboMiLanFullSc(64)
            OffToolStripMenuItem.Text = sboMiLanFullSc(65)
            MgItem15 = sboMiLanFullSc(66)
            Prisavex.Text = sboMiLanFullSc(67)
            MgItem16 = sboMiLanFullSc(68)
            FormatpigiToolStripMenuItem.Text = sboMiLanFullSc(69)
            GProCodeToolStripMenuItem.Text = sboMiLanFullSc(70)
            StEd = sboMiLanFullSc(71)

            PlayRateToolStripMenuItem.Text = sboMiLanFullSc(72)
            PlusToolStripMenuItem.Text = sboMiLanFullSc(73)
            ZeroToolStripMenuItem.Text = sboMiLanFullSc(74)
            MinusToolStripMenuItem.Text = sboMiLanFullSc(75)
            ' This second set of speed items shares entries 72 to 75 with the play-rate items just
            ' above.
            SpeedPlayToolStripMenuItem.Text = sboMiLanFullSc(72)
            MoreSpeedToolStripMenuItem.Text = sboMiLanFullSc(73)
            MoreNormalToolStripMenuItem.Text = sboMiLanFullSc(74)
            MoreLessSpeedToolStripMenuItem.Text = sboMiLanFullSc(75)
            UsbStickToolStripMenuItem.Text = sboMiLanFullSc(76)
            UsbStickDelToolStripMenuItem.Text = sboMiLanFullSc(77)

            ActivateUsbStickToolStripMenuItem.Text = sboMiLanFullSc(78)
            UsbString = sboMiLanFullSc(79)
            UsbString1 = sboMiLanFullSc(80)
            SExploDoc.Text = sboMiLanFullSc(81)
        ElseIf ToolSer.Text = "Ελληνικά" Then

            ' Greek reloads no strings from a file; only the language codes change, and the
            ' message asks the user to restart.
            My.Settings.LangVlc = "el,gr,gre"

            MsgBox("Κάνε επανεκκίνηση του Subs Player.", , "Subs Player")
        End If


        ' This runs for every branch: the chosen text is stored as MainLang and written to disk
        ' with Save, so the choice persists. The clicked item is then marked as checked.
        My.Settings.MainLang = CType(sender, ToolStripMenuItem).Text
        My.Settings.Save()
        CType(sender, ToolStripMenuItem).Checked = True

    End Sub

End Class
