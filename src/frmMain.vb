Imports MAPI
Imports System.Reflection

Public Class frmMain

    Public Shared oMapi As New MAPI.Session
    Public Shared strLogFile As String = IO.Path.GetDirectoryName( _
        Reflection.Assembly.GetExecutingAssembly.Location) & _
        "\log.txt"
    Public Shared htLastMsg As New Hashtable
    Public Shared iTotal As Integer = 0
    Public Shared tbMsgs As New DataTable

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is always routed through Exit_App, which logs off MAPI and ends the process
        ' itself; the Application.Exit inside it raises this event again, which then lets it close.
        If Me.Tag = "closing" Then Exit Sub
        e.Cancel = True
        Exit_App()
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblFolder.Text = ""
        lblCurrent.Text = ""
        lblMax.Text = ""
        lblOf.Text = ""
        tbMsgs.Columns.Add("Date Received")
        tbMsgs.Columns.Add("Sender")
        tbMsgs.Columns.Add("Recipient")
        tbMsgs.Columns.Add("Subject")
        tbMsgs.Columns.Add("Folder")
        tbMsgs.Columns.Add("ID")
    End Sub

    Public Sub Start()
        Dim oInbox As Object
        Dim myStore, ost As MAPI.InfoStore
        Dim total As Integer = 1
        iTotal = 0
        ' The log and the grid only cover the current run, because both are emptied on each Start;
        ' the grid is bound again when the scan ends.
        dgMain.DataSource = Nothing
        tbMsgs.Clear()
        LogFileCheck()
        lblOf.Text = "of"
        oMapi.Logon()
        ' Start stays disabled while the scan runs, so that a click that DoEvents lets through
        ' cannot start a second scan inside this one.
        btnStart.Enabled = False
        Try
            For Each ost In oMapi.InfoStores
                If ost.Name.ToString.ToLower.IndexOf("mailbox") <> -1 Then
                    myStore = ost
                End If
            Next
            oInbox = oMapi.Inbox
            total = oInbox.messages.count
            recursive_check(oInbox)
        Finally
            oMapi.Logoff()
            btnStart.Enabled = True
        End Try
        dgMain.DataSource = tbMsgs
        MsgBox("Done!")
    End Sub

    Public Sub recursive_check(ByRef oFolder As Object)
        Dim oFld As Object
        Dim oMsg As MAPI.Message
        Dim ii As Integer = 1
        lblFolder.Text = oFolder.name
        ' Subfolders are walked before this folder's own messages, so the counter restarts for
        ' each folder.
        For Each oFld In oFolder.folders
            recursive_check(oFld)
        Next
        For Each oMsg In oFolder.messages
            check_msg(oMsg)
            ' This must run after check_msg so that a failure is logged with the previous message,
            ' not the one that failed. A message whose properties cannot be read is left out of the
            ' grid, and the scan goes on.
            Try
                Record_Last_Msg(oMsg)
            Catch ex As Exception
            End Try
            iTotal += 1
            Update_Progress(ii, oFolder.messages.count)
            ii += 1
            ' The flag is seen only between messages, after DoEvents has let Exit_App set it.
            If Me.Tag = "closing" Then
                Exit Sub
            End If
        Next
    End Sub

    Public Sub Record_Last_Msg(ByVal oMsg As MAPI.Message)
        Dim oRecips As MAPI.Recipients
        Dim rCurMsg As DataRow = tbMsgs.NewRow
        Dim p As String = ""
        ' Only the latest message is kept. Hashtable key order is unspecified, so log_last_msg
        ' prints the keys in no fixed order.
        htLastMsg.Clear()
        With htLastMsg
            oRecips = oMsg.Recipients
            ' If a message has no first recipient, "Unknown" is recorded.
            Try
                .Item("Recipient") = oRecips.Item(1).name
            Catch ex As Exception
                .Item("Recipient") = "Unknown"
            End Try
            .Item("Sender") = oMsg.Sender.name.ToString
            .Item("ID") = oMsg.ID
            .Item("StoreID") = oMsg.StoreID
            .Item("Subject") = oMsg.Subject.ToString
            .Item("Size") = oMsg.Size
            .Item("Submitted") = oMsg.Submitted
            .Item("TimeReceived") = oMsg.TimeReceived
            .Item("FolderID") = oMsg.FolderID
            .Item("FolderName") = oMapi.GetFolder(oMsg.FolderID).name

            lblLastMsg.Text = .Item("TimeReceived") & vbNewLine & .Item("Recipient") & _
                vbNewLine & .Item("Subject")
            lblLastMsg.Update()

            rCurMsg("Date Received") = .Item("TimeReceived")
            rCurMsg("Sender") = .Item("Sender")
            rCurMsg("Recipient") = .Item("Recipient")
            rCurMsg("Subject") = .Item("Subject")
            rCurMsg("Folder") = .Item("FolderName")
            p = .Item("ID").ToString
            ' Only the last 9 characters of the ID are shown, so an ID shorter than 9 characters
            ' makes Substring throw.
            rCurMsg("ID") = p.Substring(p.Length - 9, 9)
            tbMsgs.Rows.Add(rCurMsg)
        End With
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The properties are read only to force them to load. The first one that throws stops the rest
    ''' and marks the message as failed.
    ''' </summary>
    Public Sub check_msg(ByRef oMsg As MAPI.Message)
        Dim oMsgOK As Object
        Try
            oMsgOK = oMsg.Subject
            oMsgOK = oMsg.Importance
            oMsgOK = oMsg.ID
            oMsgOK = oMsg.Submitted
            oMsgOK = oMsg.Text
            oMsgOK = oMsg.TimeCreated
            oMsgOK = oMsg.Size
        Catch ex As Exception
            log(oMsg.ID & " = " & ex.Message)
            log_last_msg()
        End Try
    End Sub

    Public Sub log_last_msg()
        Dim key As Object
        log("Last Successfully read message is below....")
        For Each key In htLastMsg.Keys
            log(vbTab & key & " = " & htLastMsg.Item(key))
        Next
    End Sub

    Public Sub Exit_App()
        Me.Tag = "closing"
        Try
            oMapi.Logoff()
            oMapi = Nothing
        Catch ex As Exception

        End Try
        Application.Exit()
        End
    End Sub

    Public Sub Update_Progress(ByVal iCur As Integer, ByVal iMax As Integer)
        ' For example, 3 of 8 gives 37.5, and CInt rounds that to the even 38. The clamp below
        ' keeps the value within the bar's 0–100 range.
        Dim iP As Integer = CInt((iCur / iMax) * 100)
        lblCurrent.Text = iCur
        lblMax.Text = iMax
        If iP > 100 Then iP = 100
        pbMain.Value = iP
        pbMain.Update()
        lblTotal.Text = iTotal
        Application.DoEvents()
    End Sub

    Public Sub LogFileCheck()
        If IO.File.Exists(strLogFile) Then
            Try
                IO.File.Delete(strLogFile)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Public Sub log(ByVal strText As String)
        ' The file is opened in append mode and closed on every call, so earlier lines survive a
        ' crash.
        Dim lFS As New IO.StreamWriter(strLogFile, True)
        lFS.WriteLine(Now & strText)
        lFS.Close()
        lFS.Dispose()
        lFS = Nothing
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Start()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Exit_App()
    End Sub

    Private Sub ViewLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogToolStripMenuItem.Click
        Try
            If IO.File.Exists(strLogFile) Then
                Process.Start(strLogFile)
            Else
                MsgBox("Log doesn't exist!")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim row As DataGridViewRow
        Dim ii As Integer
        Dim s As String = ""
        For Each row In dgMain.SelectedRows
            s = ""
            For ii = 0 To row.Cells.Count - 1
                ' Each line ends with a trailing comma, and cells follow the grid's column order.
                s &= row.Cells(ii).Value & ","
            Next
            log(s)
        Next
        MsgBox("done")
    End Sub
End Class
