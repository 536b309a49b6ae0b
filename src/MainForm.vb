Imports System.IO
Imports System.Text
Imports System.Net
Imports DotRas

Public Class MainForm

    Public Const EntryName As String = "SylaRex"
    Public Const UserName As String = "public"
    Public Const Password As String = "YOUR_VPN_PASSWORD"

    Private connectionHandle As RasHandle
    Private Start As Date

    Private Sub CreateEntry()
        ' If the entry doesn't exist, then create it

        If Not AllUsersPhoneBook.Entries.Contains(EntryName) Then

            ' Create an entry
            Dim entry As RasEntry = RasEntry.CreateVpnEntry(EntryName, "vpn.example", RasVpnStrategy.PptpFirst, RasDevice.GetDeviceByName("(PPTP)", RasDeviceType.Vpn))

            ' Add the entry to the phone book
            AllUsersPhoneBook.Entries.Add(entry)

            ' Update the login credentials for the phone book entry
            entry.UpdateCredentials(New NetworkCredential(UserName, Password))

            ' Save the changes we made
            entry.Update()
        End If
    End Sub

    Private Sub RemoveEntry()
        Try
            ' If the entry exists, then remove it
            If AllUsersPhoneBook.Entries.Contains(EntryName) Then
                ' Disconnect first so the entry is not removed while in use. Its errors are
                ' ignored so the removal is still tried.
                Try
                    Disconnect()
                Catch ex As Exception

                End Try
                AllUsersPhoneBook.Entries.Remove(EntryName)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Dial()
        Dialer.EntryName = EntryName
        ' Must be the same all-users phone book that CreateEntry adds the entry to, or the entry
        ' name will not be found.
        Dialer.PhoneBookPath = RasPhoneBook.GetPhoneBookPath(RasPhoneBookType.AllUsers)

        Try
            Dialer.Credentials = New System.Net.NetworkCredential(UserName, Password)
            Dialer.DialAsync()
            ' Enabled as soon as the dial starts, so a dial still in progress can be cancelled,
            ' including by closing the form.
            DisconnectButton.Enabled = True
        Catch ex As Exception
            MsgBox(ex.ToString(), MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    Private Sub Dialer_StateChanged(ByVal sender As Object, ByVal e As DotRas.StateChangedEventArgs) _
    Handles Dialer.StateChanged
        ' Dialer.SynchronizingObject is the form, so this runs on the UI thread and may set labels
        ' directly.
        Status.Text = e.State.ToString()
        ico1.Text = EntryName & " - " & e.State.ToString
    End Sub

    Private Sub Dialer_DialCompleted(ByVal sender As Object, ByVal e As DotRas.DialCompletedEventArgs) _
    Handles Dialer.DialCompleted
        If (e.Cancelled) Then
            ' The dial attempt was canceled
            Status.Text = "中断"
        ElseIf (e.TimedOut) Then
            ' The dial attempt timed out
            Status.Text = "超时"
        ElseIf (e.Error IsNot Nothing) Then
            ' Something went wrong when attempting to dial
            Status.Text = e.Error.ToString()
        ElseIf (e.Connected) Then
            ' Connected
            Status.Text = "成功"
            ' Connection Time
            StartTime.Text = Now.ToString
            Start = Now
            Timer1.Enabled = True
            ico1.Text = EntryName & " - 已连接"

            ico1.BalloonTipText = "VPN已连接"
            ico1.BalloonTipIcon = ToolTipIcon.Info
            ico1.ShowBalloonTip(500)
        End If

        ' Any outcome other than connected leaves nothing to tear down, so closing skips the
        ' disconnect.
        If e.Connected = False Then
            DisconnectButton.Enabled = False
        End If
    End Sub

    Private Sub Disconnect()
        ico1.Text = EntryName & " - 正在断开..."
        Status.Text = "正在断开..."

        ' While a dial is still in progress there is no connection to hang up, so the attempt is
        ' cancelled instead. The labels and timer below are reset in either case.
        If (Dialer.IsBusy) Then
            ' If we are busy dialing, then cancel the dial attempt
            Dialer.DialAsyncCancel()
        Else
            ' If a connection was established, then just hang up
            For Each connection As RasConnection In RasConnection.GetActiveConnections()
                ' Only connections made through this tool's entry are hung up. Other active
                ' dial-up connections are left alone.
                If (connection.EntryName = EntryName) Then
                    connection.HangUp()
                End If
            Next
        End If
        ico1.Text = EntryName & " - 已断开"
        Status.Text = "断开"
        StartTime.Text = "未连接"
        ConnLong.Text = "0 天 0:0:0"
        Timer1.Enabled = False
    End Sub


    Private Sub MainForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An enabled DisconnectButton marks that a dial was started and not yet failed. Closing
        ' then cancels or hangs up and removes the entry.
        If DisconnectButton.Enabled Then
            Call DisconnectButton_Click(sender, Nothing)
        End If
        ' Mono's NotifyIcon does not join the components container that Dispose empties; left to
        ' its finalizer, leaving the tray can hang the exit.
        ico1.Dispose()
    End Sub

    Private Sub DisconnectButton_Click(sender As Object, e As System.EventArgs) Handles DisconnectButton.Click
        Try
            Disconnect()
            RemoveEntry()
        Catch ex As Exception
            MsgBox(ex.ToString(), MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    Private Sub DialButton_Click(sender As Object, e As System.EventArgs) Handles DialButton.Click
        Try
            CreateEntry()
            Dial()
        Catch ex As Exception
            MsgBox(ex.ToString(), MsgBoxStyle.Critical, "错误")
        End Try

    End Sub

    Private Sub MainForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The phone book must be open before CreateEntry reads its entries.
        AllUsersPhoneBook.Open()
        DialButton_Click(sender, Nothing)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        Dim d As TimeSpan = Now.Subtract(Start)
        ' Parts are not zero-padded, e.g. 1 day, 2 h, 5 min, 9 s shows "1 天 2:5:9".
        ConnLong.Text = d.Days & " 天 " & d.Hours & ":" & d.Minutes & ":" & d.Seconds
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Using ofd As New OpenFileDialog()
            ofd.Filter = "hosts文件|hosts"
            ofd.Title = "请选择hosts文件所在的位置"
            ofd.CheckFileExists = True
            ofd.FileName = "C:\WINDOWS\system32\drivers\etc\hosts"

            If ofd.ShowDialog() = DialogResult.OK Then
                If MsgBox("确定要修改host文件吗?如果确定, 请先对杀毒软件做相关设置。", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = vbNo Then
                    Exit Sub
                End If

                Dim hostsBlock As New StringBuilder
                hostsBlock.AppendLine("69.63.181.15 www.facebook.com")
                hostsBlock.AppendLine("69.63.181.15 facebook.com")
                hostsBlock.AppendLine("66.220.146.28 login.facebook.com")
                hostsBlock.AppendLine("72.246.31.26 static.ak.fbcdn.net")
                hostsBlock.AppendLine("72.246.30.72 a1725.l.akamai.net")
                hostsBlock.AppendLine("72.246.30.10 profile.ak.fbcdn.net")
                hostsBlock.AppendLine("64.132.49.137 b.static.ak.fbcdn.net")

                'check existing content
                Using sr As New StreamReader(ofd.FileName)
                    ' Counts as set only if the whole block appears unchanged. A partial match
                    ' appends the full block again.
                    If InStr(sr.ReadToEnd(), hostsBlock.ToString()) Then
                        MsgBox("已经设置过, 无需再次设置!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End Using

                'append data
                Using sw As New StreamWriter(ofd.FileName, True)
                    ' Starts the block on its own line even when the file does not end with a
                    ' newline.
                    sw.WriteLine()
                    sw.WriteLine(hostsBlock.ToString())
                End Using

                MsgBox("设置成功!", MsgBoxStyle.Information)
            End If
        End Using
    End Sub

    Private Sub MainForm_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        If FormWindowState.Minimized = Me.WindowState Then
            ico1.BalloonTipText = "已缩小至通知区域"
            ico1.BalloonTipIcon = ToolTipIcon.Info
            ico1.ShowBalloonTip(500)
            ' Once hidden, only a double-click on the tray icon brings the form back.
            Me.Visible = False
        End If
    End Sub

    Private Sub ico1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ico1.MouseDoubleClick
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        ' Under Mono, showing the minimized form minimizes it again and Resize hides it; once the
        ' restore is processed, showing it again keeps it.
        Application.DoEvents()
        Me.Visible = True
    End Sub

    Private Sub 退出XToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 退出XToolStripMenuItem.Click
        Me.Close()
    End Sub

End Class
