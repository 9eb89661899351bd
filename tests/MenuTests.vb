' The menu's jobs, run through the SetUp form as a user runs them. A timer answers the message
' boxes while they are modal; the Save As dialog and the separate menu process are driven by xdotool.
Public Class MenuTests
    Implements IDisposable

    ''' <summary>
    ''' Every file the tests create goes in this folder next to the assembly that holds SetUp, and
    ''' Dispose deletes them all after each test.
    ''' </summary>
    Private ReadOnly Folder As String = Path.GetDirectoryName(GetType(SetUp).Assembly.Location)
    Private ReadOnly Opened As New List(Of SetUp)
    Private Const CannotRun As String = "Η εγκατάσταση δεν μπορεί να εκτελεστεί."
    Private Const NotNeeded As String = "Δεν χρειάζεται αυτή η εγκατάσταση."

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each test therefore starts with no Appl.Bt, Copy.bt, Entw or Msde, and no menu left open
        ' from the test before.
        Opened.ForEach(Sub(f) f.Dispose())
        For Each name In {"Appl.Bt", "Copy.bt"}
            File.Delete(Path.Combine(Folder, name))
        Next
        For Each name In {"Entw", "Msde"}
            If Directory.Exists(Path.Combine(Folder, name)) Then Directory.Delete(Path.Combine(Folder, name), True)
        Next
    End Sub

    ''' <summary>Writes a 74-byte Appl.Bt whose AccSql (byte 35 as FileGet counts) is accSql.</summary>
    Private Function WriteAppl(accSql As Byte) As Byte()
        ' An upper bound of 73 gives 74 bytes. Index 34 counted from zero is byte 35 counted from
        ' one, as FileGet counts. Every other byte stays zero.
        Dim bytes(73) As Byte
        bytes(34) = accSql
        File.WriteAllBytes(Path.Combine(Folder, "Appl.Bt"), bytes)
        ' The bytes are returned so that a test can compare them with the copy the menu saves.
        Return bytes
    End Function

    Private Sub LayInstaller(subFolder As String)
        Directory.CreateDirectory(Path.Combine(Folder, subFolder))
        File.Copy(Path.Combine(Folder, "SetUp.exe"), Path.Combine(Folder, subFolder, "SetUp.exe"))
    End Sub

    ''' <summary>The lines of the stand-in's log in subFolder, once it appears within 20 seconds.</summary>
    Private Function InstallerRuns(subFolder As String) As Integer
        Dim log = Path.Combine(Folder, subFolder, "SetUp.log")
        ' There are 200 polls of 100 ms each, so the wait lasts 20 seconds. The result is 0 if no
        ' log appears in that time.
        For i = 1 To 200
            If File.Exists(log) Then Threading.Thread.Sleep(500) : Return File.ReadAllLines(log).Length
            Threading.Thread.Sleep(100)
        Next
        Return 0
    End Function

    Private Function Open() As SetUp
        Dim menu As New SetUp()
        Opened.Add(menu)
        ' Show is not modal, so the test thread goes on while the form stays open.
        menu.Show()
        Return menu
    End Function

    Private Shared Sub Raise(target As Control, method As String, args As EventArgs)
        ' The protected On... method is called through reflection, so the event runs as if the
        ' user acted and no real input is needed.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    ''' <summary>
    ''' Clicks a label. Each message box that follows is answered with the next of answers, and its
    ''' text is returned. Any other window is listed by its title; typed is entered into it by
    ''' xdotool, or it is closed when typed is Nothing.
    ''' </summary>
    Private Function Click(label As Label, answers As String(), Optional typed As String = Nothing) As List(Of String)
        ' The forms already open are taken as seen, so only windows that the click opens are
        ' handled. texts keeps those windows in the order they appear.
        Dim seen = Application.OpenForms.Cast(Of Form).ToList(), texts As New List(Of String)
        ' This timer ticks on the UI thread. A modal message box runs its own message loop, so the
        ' ticks keep coming while the click handler is blocked.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of Form).ToList()
                    If seen.Contains(f) Then Continue For
                    seen.Add(f)
                    ' A form whose type has a private msgbox_text field is treated as a message
                    ' box. Any other form is taken as a dialog.
                    Dim box = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If box IsNot Nothing Then
                        texts.Add(box.GetValue(f))
                        ' The first box gets answers(0), the second answers(1), and so on. First
                        ' throws if no button has that text.
                        f.Controls.OfType(Of Button).First(Function(b) b.Text = answers(texts.Count - 1)).PerformClick()
                    Else
                        texts.Add(f.Text)
                        If typed Is Nothing Then
                            f.Close()
                        Else
                            ' The shell waits for a window named Save As, types the path into it
                            ' and presses Return. Process.Start does not wait for the shell to
                            ' finish.
                            Process.Start("sh", "-c ""xdotool search --sync --name 'Save As' >/dev/null && xdotool type '" & typed & "' && xdotool key Return""")
                        End If
                    End If
                Next
            End Sub
        timer.Start()
        Raise(label, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' Raise returns only after the click handler and all its modal boxes have finished, so the
        ' timer is no longer needed.
        timer.Dispose()
        Return texts
    End Function

    <Fact>
    Public Sub Start()
        WriteAppl(1)
        LayInstaller("Msde")
        Dim menu = Open()
        Assert.True(menu.Visible)
        Dim texts = Click(menu.Lbl1, {"No"})
        ' With AccSql 1 and the installer present, the menu asks whether SQL Server is already
        ' installed. The answer No ends the click after that single box.
        Assert.StartsWith("Αν έχετε ήδη εγκατεστημένο τον Microsoft SQL Server", texts.Single())
        File.Delete(Path.Combine(Folder, "Appl.Bt"))
        Assert.Equal({NotNeeded}, Click(Open().Lbl1, {"OK"}))
    End Sub

    <Fact>
    Public Sub InstallProgram()
        Dim menu = Open()
        Assert.Equal({CannotRun}, Click(menu.Lbl0, {"OK"}))
        LayInstaller("Entw")
        ' With the installer present, no message box is shown.
        Assert.Empty(Click(menu.Lbl0, {}))
        Assert.Equal(1, InstallerRuns("Entw"))
        ' An installer that fails to start is reported.
        File.WriteAllText(Path.Combine(Folder, "Entw", "SetUp.exe"), "not a program")
        Assert.Single(Click(menu.Lbl0, {"OK"}))
    End Sub

    <Fact>
    Public Sub InstallSqlServer()
        WriteAppl(1)
        Dim menu = Open()
        ' AccSql 1 with no Msde folder yields CannotRun.
        Assert.Equal({CannotRun}, Click(menu.Lbl1, {"OK"}))
        LayInstaller("Msde")
        WriteAppl(0)
        Assert.Equal({NotNeeded}, Click(Open().Lbl1, {"OK"}))
        ' The first menu was opened while AccSql was 1. It still asks, and No stops after the
        ' first question.
        Assert.Equal(1, Click(menu.Lbl1, {"No"}).Count)
        Assert.Equal(2, Click(menu.Lbl1, {"Yes", "No"}).Count)
        Assert.Equal(2, Click(menu.Lbl1, {"Yes", "Yes"}).Count)
        ' Only the last click, Yes to both questions, ran the installer.
        Assert.Equal(1, InstallerRuns("Msde"))
    End Sub

    <Fact>
    Public Sub InstallationIdentity()
        Dim copy = Path.Combine(Folder, "Copy.bt")
        Assert.Equal({CannotRun}, Click(Open().Lbl2, {"OK"}))
        Dim bytes = WriteAppl(1)
        ' The path is typed into the Save As dialog. That dialog is the only window the click
        ' opens.
        Assert.Equal({"Save As"}, Click(Open().Lbl2, {}, copy))
        Assert.Equal(bytes, File.ReadAllBytes(copy))
    End Sub

    <Fact>
    Public Sub Highlight()
        Dim menu = Open()
        Raise(menu.Lbl2, "OnMouseEnter", EventArgs.Empty)
        Assert.Equal({False, False, True, False}, {menu.Lbl0, menu.Lbl1, menu.Lbl2, menu.Lbl3}.Select(Function(l) l.Font.Bold))
        Raise(menu.Lbl2, "OnMouseLeave", EventArgs.Empty)
        Assert.False(menu.Lbl2.Font.Bold)
    End Sub

    Private Shared Function Run(file As String, args As String) As String
        ' Output is read as UTF-8 so that Greek window names match. It is read to the end before
        ' WaitForExit, so a full pipe cannot block the child.
        Dim p = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' {0} takes the window id. Escape is sent to whatever window has the focus.
        For Each way In {"mousemove --window {0} 5 5 click 1", "key Escape"}
            Dim program = Process.Start("mono", Path.Combine(Folder, "SetPrg.exe"))
            Dim line As String = Nothing
            For i = 1 To 200
                ' Each line of xwininfo's tree starts with a window id, followed by the window
                ' name in quotes.
                line = Run("xwininfo", "-root -tree").Split(ControlChars.Lf).FirstOrDefault(Function(l) l.Contains("""Έξοδος"""))
                If line IsNot Nothing Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' The short wait lets the window become ready for input before xdotool acts on it.
            Threading.Thread.Sleep(500)
            Run("xdotool", String.Format(way, line.Trim().Split(" "c)(0)))
            Dim ended = program.WaitForExit(20000)
            ' The program is killed so that a hung menu does not outlive the test. way names the
            ' failing case in the assert.
            If Not ended Then program.Kill()
            Assert.True(ended, way)
        Next
    End Sub
End Class
