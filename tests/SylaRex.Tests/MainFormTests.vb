' Drives MainForm as the program does: the form is shown, its buttons pressed, and its
' events pumped with a bounded wait. All tests are in this one class, so they run one at a time:
' they share the display and the phone book file.
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' The same path that RasPhoneBook.Open reads and Save writes, so the assertions read the file
    ''' the form's entries end up in.
    ''' </summary>
    Private ReadOnly PhoneBook As String = RasPhoneBook.GetPhoneBookPath(RasPhoneBookType.AllUsers)
    Private form As MainForm

    ''' <summary>
    ''' Show returns at once, unlike ShowDialog, so the form's own work only runs while WaitFor
    ''' pumps messages.
    ''' </summary>
    Private Sub ShowForm()
        form = New MainForm()
        form.Show()
    End Sub

    ''' <summary>
    ''' DoEvents runs the dialer's events that were posted to the form's thread. The last check
    ''' after the loop lets a condition met at the deadline pass; with the default 5 seconds and a
    ''' 10 ms sleep, that is at most about 500 checks.
    ''' </summary>
    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 5) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    Private Function Connected() As Boolean
        Return WaitFor(Function() form.Status.Text = "成功")
    End Function

    ''' <summary>
    ''' Reads the stub's list for the whole process, so it sees connections from any dialer,
    ''' including a test's own.
    ''' </summary>
    Private Shared Function Dialled(entryName As String) As Boolean
        Return RasConnection.GetActiveConnections().Any(Function(c) c.EntryName = entryName)
    End Function

    ' Presses button while a timer, ticking in the modal loops, answers each dialog in turn: the
    ' file dialog with a file name, a message box with the text of the button to press. Returns
    ' the caption and text of each message box.
    Private Function Answer(button As Button, ParamArray answers() As String) As List(Of String())
        ' answered holds the dialogs already handled, so each tick answers a new one, and its
        ' count picks the reply. For Answer(form.Button1, hosts, "Yes", "OK"), the file dialog
        ' gets hosts, the first message box "Yes" and the second "OK".
        Dim messages As New List(Of String()), answered As New List(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    ' The last visible form that is neither the main form nor already answered is
                    ' taken as the newest dialog.
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot form AndAlso f.Visible AndAlso Not answered.Contains(f))
                    If dialog Is Nothing Then Return
                    answered.Add(dialog)
                    Dim reply As String = answers.ElementAtOrDefault(answered.Count - 1)
                    ' Only the file dialog is told apart by an editable combo box; its reply
                    ' becomes the file name, and its Open button is pressed.
                    Dim fileName As ComboBox = dialog.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    If fileName IsNot Nothing Then
                        fileName.Text = reply
                        reply = "Open"
                    Else
                        ' The message text is read from the dialog's non-public msgbox_text field,
                        ' since the form exposes only its caption as Text.
                        Dim text As Object = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
                        messages.Add({dialog.Text, text})
                    End If
                    ' An unexpected dialog is closed, so the test fails rather than hangs.
                    Dim press As Button = dialog.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = reply)
                    If press Is Nothing Then dialog.Close() Else press.PerformClick()
                End Sub
            ' The timer must start first: PerformClick does not return until every dialog it opens
            ' is closed, and the ticks run inside those modal loops.
            timer.Start()
            button.PerformClick()
        End Using
        Return messages
    End Function

    ''' <summary>
    ''' xUnit disposes each test's instance, so every test leaves an empty connection list for the
    ''' next. The IsDisposed check covers a test whose form has already closed itself.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not form.IsDisposed Then form.Close()
        For Each connection As RasConnection In RasConnection.GetActiveConnections()
            connection.HangUp()
        Next
    End Sub

    <Fact>
    Public Sub StartDialsAtOnceAndCountsTheTime()
        ShowForm()
        Assert.True(Connected())
        Dim text As String = File.ReadAllText(PhoneBook)
        Assert.Contains("[SylaRex]", text)
        Assert.Contains("vpn.example", text)
        Assert.Contains("WAN Miniport (PPTP)", text)
        Assert.True(Dialled("SylaRex"))
        Assert.Equal("SylaRex - 已连接", form.ico1.Text)
        ' One second after connecting, the duration reads without zero padding.
        Assert.True(WaitFor(Function() form.ConnLong.Text = "0 天 0:0:1"))
    End Sub

    <Fact>
    Public Sub DisconnectHangsUpTheSylaRexConnectionOnly()
        ' Open reads the current file, and Add then saves every section, so the entry for the
        ' form's connection is kept alongside Other.
        Dim book As New RasPhoneBook(New ComponentModel.Container)
        book.Open()
        ' The device is matched on a part of its name, so "(L2TP)" gives "WAN Miniport (L2TP)".
        book.Entries.Add(RasEntry.CreateVpnEntry("Other", "other.example", RasVpnStrategy.PptpFirst, RasDevice.GetDeviceByName("(L2TP)", RasDeviceType.Vpn)))
        Dim other As New RasDialer(New ComponentModel.Container) With {.EntryName = "Other", .PhoneBookPath = PhoneBook}
        other.DialAsync()
        Assert.True(WaitFor(Function() Dialled("Other")))

        ShowForm()
        Assert.True(Connected())
        form.DisconnectButton.PerformClick()
        Assert.True(Dialled("Other"))
        Assert.False(Dialled("SylaRex"))
        Assert.DoesNotContain("[SylaRex]", File.ReadAllText(PhoneBook))
        Assert.Equal({"断开", "未连接", "0 天 0:0:0"}, {form.Status.Text, form.StartTime.Text, form.ConnLong.Text})
        ' Other is taken out of the phone book here, while Dispose hangs up its connection.
        book.Entries.Remove("Other")
    End Sub

    <Fact>
    Public Sub DisconnectWhileDiallingCancels()
        ShowForm()
        ' The stub dial needs eight steps of 125 ms, about one second, so this press lands before
        ' it connects; the 2-second wait would otherwise see the connection.
        form.DisconnectButton.PerformClick()
        Assert.False(WaitFor(Function() RasConnection.GetActiveConnections().Any(), 2))
        Assert.False(form.DisconnectButton.Enabled)
    End Sub

    <Fact>
    Public Sub TrayExitHangsUpAndRemovesTheEntry()
        ShowForm()
        Assert.True(Connected())
        form.退出XToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.False(Dialled("SylaRex"))
        Assert.DoesNotContain("[SylaRex]", File.ReadAllText(PhoneBook))
    End Sub

    <Fact>
    Public Sub ConnectWhileDiallingShowsTheErrorBox()
        ShowForm()
        ' Pressed while the form is still dialing, the button is expected to show one box
        ' captioned 错误, and the dial still finishes.
        Dim messages As List(Of String()) = Answer(form.Controls("DialButton"), "OK")
        Assert.Equal("错误", messages.Single()(0))
        Assert.True(Connected())
    End Sub

    <Fact>
    Public Sub HostsSettingAppendsTheBlockOnce()
        ShowForm()
        ' A hosts file in a new random temp folder is chosen through the file dialog.
        Dim hosts As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "hosts")
        Directory.CreateDirectory(Path.GetDirectoryName(hosts))
        File.WriteAllText(hosts, "127.0.0.1 localhost")

        ' Answering No gives one message box and leaves the file unchanged.
        Assert.Single(Answer(form.Button1, hosts, "No"))
        Assert.Equal("127.0.0.1 localhost", File.ReadAllText(hosts))

        Assert.Equal("设置成功!", Answer(form.Button1, hosts, "Yes", "OK").Last()(1))
        Dim lines As String() = File.ReadAllLines(hosts).Where(Function(l) l <> "").ToArray()
        ' Eight non-blank lines: the original one plus seven added.
        Assert.Equal(8, lines.Length)
        Assert.Equal({"127.0.0.1 localhost", "69.63.181.15 www.facebook.com"}, lines.Take(2))
        Assert.Equal("64.132.49.137 b.static.ak.fbcdn.net", lines.Last())

        Dim text As String = File.ReadAllText(hosts)
        ' A third run reports the block as already there and leaves the text as it was.
        Assert.Equal("已经设置过, 无需再次设置!", Answer(form.Button1, hosts, "Yes", "OK").Last()(1))
        Assert.Equal(text, File.ReadAllText(hosts))
    End Sub

    <Fact>
    Public Sub MinimizingHidesIntoTheTrayAndDoubleClickBringsItBack()
        ShowForm()
        form.WindowState = FormWindowState.Minimized
        Assert.True(WaitFor(Function() Not form.Visible))
        ' NotifyIcon raises MouseDoubleClick through its own OnMouseDoubleClick.
        GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form.ico1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
        ' The form is expected to come back both shown and restored to the normal window state.
        Assert.True(WaitFor(Function() form.Visible AndAlso form.WindowState = FormWindowState.Normal))
    End Sub

End Class
