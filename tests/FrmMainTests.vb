' The jobs of frmMain, run as the program joins them, over profiles that the tests write for the
' stubs/MAPI stand-in. One frmMain serves every test, since its table of messages is Shared.
Public Class FrmMainTests
    Shared ReadOnly form As frmMain = Load()
    ''' <summary>
    ''' Shared fields initialise in source order, so form = Load() runs first and fills this field;
    ''' an initializer here would overwrite what Load stored.
    ''' </summary>
    Shared loadedLabels As String()

    Shared Function Load() As frmMain
        Dim f As New frmMain
        f.Show()
        ' Captured straight after Show, before any test runs, so the first test sees the labels as
        ' loading left them and not as a later Start or Update_Progress left them.
        loadedLabels = {f.lblFolder.Text, f.lblCurrent.Text, f.lblMax.Text, f.lblOf.Text}
        Return f
    End Function

    ' Runs a job, closing each message box that it opens; returns their texts.
    Shared Function Run(ByVal job As Action) As List(Of String)
        Dim shown As New List(Of String)
        ' A Forms timer ticks only while the message loop runs, so the boxes are closed from
        ' inside the loop that a modal message box pumps while job waits on it.
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToList()
                                        ' Relies on the box's type having a non-public instance
                                        ' field named msgbox_text.
                                        shown.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        job()
        ' Stops the timer, so a box opened after job returns stays open.
        closer.Dispose()
        Return shown
    End Function

    ' Writes a profile of one store and points MAPI_PROFILE at it; each message is a path below
    ' the store's Inbox and a subject, with " NoTo", " NoDate" or " Corrupt" where it is to be so.
    Shared Sub Profile(ParamArray messages As String())
        ' A new random folder for each profile keeps the messages of earlier tests out of this
        ' one.
        Dim root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        For Each m As String In messages
            ' The file is the text before the first space, so "Sub/c.eml Corrupt" becomes
            ' Inbox/Sub/c.eml, a message in the subfolder Sub.
            Dim file As String = Path.Combine(root, "Mailbox - Test", "Inbox", m.Split(" "c)(0))
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            ' The whole text, markers included, becomes the Subject; with " Corrupt" the body
            ' "Body!" must be read as base64, which fails at '!', while " NoTo" empties Recipients
            ' and " NoDate" leaves TimeReceived parsing "".
            IO.File.WriteAllText(file, "From: Ann <ann@example.com>" & vbLf &
                If(m.Contains(" NoTo"), "", "To: Bob <bob@example.com>" & vbLf) &
                If(m.Contains(" Corrupt"), "Content-Transfer-Encoding: base64" & vbLf, "") &
                "Subject: " & m & vbLf & If(m.Contains(" NoDate"), "", "Date: Mon, 01 Jun 2026 09:00:00 +0000" & vbLf) & vbLf & "Body!")
        Next
        Environment.SetEnvironmentVariable("MAPI_PROFILE", root)
    End Sub

    Shared Function Log() As String()
        ' With no log file this gives an empty array, so tests can count lines either way.
        Return If(File.Exists(frmMain.strLogFile), File.ReadAllLines(frmMain.strLogFile), {})
    End Function

    Shared Function Cells(ByVal row As DataGridViewRow) As String
        ' Values joined by commas with a trailing comma, the form a saved row is expected to end
        ' with.
        Return String.Join(",", row.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)) & ","
    End Function

    <Fact>
    Public Sub Load_empties_the_labels_and_gives_the_table_six_columns()
        Assert.Equal({"", "", "", ""}, loadedLabels)
        Assert.Equal({"Date Received", "Sender", "Recipient", "Subject", "Folder", "ID"},
                     frmMain.tbMsgs.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
    End Sub

    <Fact>
    Public Sub Start_lists_every_message_subfolder_first_and_logs_each_failure_with_the_last_good_one()
        Profile("a.eml Corrupt", "b.eml NoTo", "Sub/c.eml")
        Assert.Equal({"Done!"}, Run(AddressOf form.Start))
        Dim rows = frmMain.tbMsgs.Rows.Cast(Of DataRow).ToList()
        ' The subfolder's message comes first, then the Inbox's in ordinal order; the corrupt one
        ' is still listed, and the one without To gets "Unknown" as recipient.
        Assert.Equal({"Sub/c.eml", "a.eml Corrupt", "b.eml NoTo"}, rows.Select(Function(r) r("Subject")))
        Assert.Equal({"Sub", "Inbox", "Inbox"}, rows.Select(Function(r) r("Folder")))
        Assert.Equal({"Bob", "Bob", "Unknown"}, rows.Select(Function(r) r("Recipient")))
        Assert.All(rows, Sub(r) Assert.Equal(9, r("ID").Length))
        Assert.Equal("3", form.lblTotal.Text)
        Dim lines As String() = Log()
        ' The first log line names the ID of "a.eml Corrupt", rows(1), and the second marks the
        ' last good message, which follows.
        Assert.Contains(rows(1)("ID") & " = ", lines(0))
        Assert.EndsWith("Last Successfully read message is below....", lines(1))
        Assert.Contains(lines, Function(l) l.EndsWith(vbTab & "Subject = Sub/c.eml"))
        Assert.Equal(12, lines.Length)
    End Sub

    <Fact>
    Public Sub Start_goes_on_past_a_message_it_cannot_list_and_runs_once_when_clicked_during_a_scan()
        Profile("a.eml NoDate", "b.eml")
        ' The queued click runs only once Start pumps messages mid-scan; a single "Done!" and a
        ' single failure entry show it started no second scan.
        form.BeginInvoke(New Action(AddressOf form.btnStart.PerformClick))
        Assert.Equal({"Done!"}, Run(AddressOf form.Start))
        ' "a.eml NoDate" is left out, since its date cannot be read, yet "b.eml" after it is still
        ' listed.
        Assert.Equal({"b.eml"}, frmMain.tbMsgs.Rows.Cast(Of DataRow).Select(Function(r) r("Subject")))
        Assert.Single(Log(), Function(l) l.EndsWith("below...."))
    End Sub

    <Fact>
    Public Sub A_second_Start_deletes_the_log_of_the_first()
        Profile("a.eml Corrupt")
        Run(AddressOf form.Start)
        Run(AddressOf form.Start)
        ' Two scans of the same corrupt message leave one failure entry, not two.
        Assert.Single(Log(), Function(l) l.EndsWith("below...."))
    End Sub

    <Fact>
    Public Sub Save_Selected_logs_one_line_per_selected_row()
        Profile("a.eml", "b.eml")
        Run(AddressOf form.Start)
        form.dgMain.ClearSelection()
        ' With no row selected Save still reports "done" but writes no log.
        Assert.Equal({"done"}, Run(AddressOf form.btnSave.PerformClick))
        Assert.Empty(Log())
        form.dgMain.Rows(0).Selected = True
        form.dgMain.Rows(1).Selected = True
        Run(AddressOf form.btnSave.PerformClick)
        Dim lines As String() = Log()
        Assert.Equal(2, lines.Length)
        For Each i As Integer In {0, 1}
            Assert.Contains(lines, Function(l) l.EndsWith(Cells(form.dgMain.Rows(i))))
        Next
    End Sub

    <Fact>
    Public Sub View_Log_without_a_log_says_so()
        ' File.Delete does not throw for a missing file, so this holds whether or not an earlier
        ' test left a log.
        File.Delete(frmMain.strLogFile)
        Assert.Equal({"Log doesn't exist!"}, Run(AddressOf form.ViewLogToolStripMenuItem.PerformClick))
    End Sub

    <Fact>
    Public Sub Update_Progress_rounds_the_share_onto_the_bar()
        ' 3 of 8 is 37.5 percent; the bar is expected to show 38 and the labels the raw counts.
        form.Update_Progress(3, 8)
        Assert.Equal(38, form.pbMain.Value)
        Assert.Equal({"3", "8"}, {form.lblCurrent.Text, form.lblMax.Text})
    End Sub

    <Fact>
    Public Sub File_Exit_ends_the_program_with_status_0()
        ' The program runs as its own process under mono, so ending it does not end the test host.
        Dim app As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CorruptIMAPIChecker.exe") & """") With {.UseShellExecute = False})
        form.Hide() ' so that the menu found is the program's
        Application.DoEvents()
        Try
            ' Finds the visible window titled MenuStrip1, clicks 15,10 into it to open the menu
            ' there, then presses Down and Return.
            Process.Start("xdotool", "search --sync --onlyvisible --name ^MenuStrip1$ mousemove --window %1 15 10 click 1 sleep 1 key Down Return").WaitForExit()
            ' WaitForExit gives False if the program has not ended within 20 seconds.
            Assert.True(app.WaitForExit(20000))
        Finally
            form.Show()
        End Try
        Assert.Equal(0, app.ExitCode)
    End Sub
End Class
