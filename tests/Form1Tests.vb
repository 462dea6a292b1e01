' Runs the real Form1 under Mono, through its controls; the exe's folder (cache, launchtemp.txt, pwdfile)
' is shared, so the tests run one after another in this one class.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Folder of the assembly that defines Form1; the form reads and writes its cache,
    ''' launchtemp.txt and pwdfile here, so tests assert on files in this folder.
    ''' </summary>
    Private Shared ReadOnly Bin As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
    ''' <summary>
    ''' Fresh random folder under the temp path for this instance's input files and job output;
    ''' xUnit builds a new instance per test, so each test gets its own.
    ''' </summary>
    Private ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly Forms As New List(Of Form1)

    Shared Sub New()
        ' Resolved four levels above the binary folder; putting it first on PATH makes commands
        ' started by name (cmd.exe, smpd, sc.exe, chmod) be looked up there before anywhere else.
        Dim stubs As String = Path.GetFullPath(Path.Combine(Bin, "../../../../stubs"))
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ' Shows the main form as the program does when started with no arguments (the test host's are not the program's).
    Private Function Start() As Form1
        ' Sets the application's non-public command-line collection to empty through reflection,
        ' so Form1 sees no arguments instead of the test runner's.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(MPILauncher.My.MyProject.Application, New ReadOnlyCollection(Of String)({}))
        Dim f As New Form1
        ' Kept so Dispose can release every form a test opened, including the second form of the
        ' round-trip tests.
        Forms.Add(f)
        f.Show()
        Return f
    End Function

    Private Function StartSignedIn() As Form1
        Dim f = Start()
        f.user.Text = "alice"
        f.passw.Text = "secret"
        f.dom.Text = "LAB"
        Return f
    End Function

    ' Clicks a button whose handler opens a modal window (file dialog or message box) and answers it
    ' with its default button, or cancels it; returns the type of window that was answered.
    Private Shared Function ClickAndAnswer(button As Button, Optional cancel As Boolean = False) As String
        ' Stays Nothing when no modal window appears within the click.
        Dim answered As String = Nothing
        Dim t As New Timer With {.Interval = 200}
        ' PerformClick blocks while the modal window runs its own message loop; that loop still
        ' dispatches this timer's ticks, which is how the window gets answered.
        AddHandler t.Tick, Sub()
                               For Each o In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray()
                                   ' Stops at the first modal found, so one click answers one
                                   ' window; a later dialog from the same handler would be left
                                   ' open.
                                   t.Stop()
                                   answered = o.GetType().Name
                                   ' Uses the default button unless cancelling or the window has
                                   ' none, in which case closing it counts as a cancel.
                                   If o.AcceptButton IsNot Nothing AndAlso Not cancel Then o.AcceptButton.PerformClick() Else o.Close()
                               Next
                           End Sub
        t.Start()
        button.PerformClick()
        t.Dispose()
        Return answered
    End Function

    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        ' Polls every 100 ms for up to 20 seconds; the condition is evaluated once more after the
        ' loop, so a result that turns true right at the deadline still counts.
        Dim until As Date = Now.AddSeconds(20)
        While Not condition() AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        Return condition()
    End Function

    Private Shared Function Answers(port As Integer) As Boolean
        Try
            ' A successful TCP connect to loopback means something is listening on the port; only
            ' SocketException counts as "not answering", other errors propagate.
            Using c As New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Forms
            f.Dispose()
        Next
        ' Recursive delete removes the job output the launched processes wrote into the work
        ' folder.
        Directory.Delete(Work, True)
    End Sub

    Private Function WriteFile(name As String, ParamArray lines() As String) As String
        Dim file As String = Path.Combine(Work, name)
        ' With no lines this writes an empty file, which is enough where only the path matters.
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    <Fact>
    Public Sub HistoryIsWrittenOnExitAndReadBackOnStart()
        ' Deleting the cache first ensures each list can hold only what this test typed.
        IO.File.Delete(Path.Combine(Bin, "cache"))
        Dim f = Start()
        For Each typed In {New With {.Box = f.execut, .Text = "/opt/job/solver"}, New With {.Box = f.argum, .Text = "-n 10"}, New With {.Box = f.wdir, .Text = "/opt/job"}}
            ' Each box is given focus, filled, then left by focusing Button3; the check right
            ' after shows the executable entry lands in its history once the box loses focus.
            typed.Box.Focus()
            typed.Box.Text = typed.Text
            f.Button3.Focus()
        Next
        Assert.Equal({"/opt/job/solver"}, f.execut.Items.Cast(Of String))
        f.Button1.PerformClick()

        ' A second form must find exactly one entry per list, read back from what the first form
        ' wrote when Button1 was clicked.
        Dim again = Start()
        Assert.Equal({"/opt/job/solver"}, again.execut.Items.Cast(Of String))
        Assert.Equal({"-n 10"}, again.argum.Items.Cast(Of String))
        Assert.Equal({"/opt/job"}, again.wdir.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub StartRegistersTheMpilTypeAndOpensTheJobGiven()
        ' The False argument lets the delete pass silently when the key is absent, so the later
        ' check sees only what Start created.
        Microsoft.Win32.Registry.ClassesRoot.DeleteSubKeyTree(".mpil", False)
        ' Line layout: user, password, domain, executable, arguments, a 0/1 flag, working folder,
        ' process count, then one machine per line.
        Dim job = WriteFile("given.mpil", "alice", "secret", "LAB", "/opt/job/solver", "-n 10", "0", "/opt/job", "3", "node1:2", "node2")
        Dim opened As Form1 = Nothing
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   ' After 200 ms the only open Form1 is captured and closed,
                                   ' which lets Application.Run return to the test.
                                   t.Stop()
                                   opened = MPILauncher.My.MyProject.Application.OpenForms.Cast(Of Form1).Single()
                                   opened.Close()
                               End Sub
            t.Start()
            MPILauncher.My.MyProject.Application.Run({job})
        End Using

        Assert.Equal("/opt/job/solver", opened.execut.Text)
        Assert.Equal(3D, opened.np.Value)
        ' The job's bare "node2" is written out as "node2:1", giving a host without a count one
        ' process.
        Assert.Equal({"node1:2", "node2:1"}, IO.File.ReadAllLines(Path.Combine(Bin, "launchtemp.txt")))
        Dim registered = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".mpil")
        ' Registration is only expected when the form reports administrator rights; otherwise the
        ' key must still be missing.
        If opened.IsAdmin() Then Assert.Equal("mpil", registered.GetValue("")) Else Assert.Null(registered)
    End Sub

    <Fact>
    Public Sub MachineFileOpensSavesSavesAsAndStartsAnew()
        Dim hosts = WriteFile("hosts", "node1:4", "", "node2")
        Dim f = Start()
        f.execut.Text = "/opt/job/solver"
        f.openfile.FileName = hosts
        ' "DialogForm" is the window type Mono uses for the file dialog.
        Assert.Equal("DialogForm", ClickAndAnswer(f.Button4))
        ' The blank line is skipped, so two hosts give two rows and a process count of 2 rather
        ' than the total of 5 slots.
        Assert.Equal(2D, f.np.Value)
        Assert.Equal("node2", f.mach.Rows(1).Cells(0).Value)
        Assert.Equal("1", f.mach.Rows(1).Cells(1).Value)

        ' Saving in place rewrites the normalized rows, so the file picks up "node2:1".
        f.savemfilech.PerformClick()
        Assert.Equal({"node1:4", "node2:1"}, IO.File.ReadAllLines(hosts))
        f.savemach.FileName = Path.Combine(Work, "copy")
        ClickAndAnswer(f.savemfileas)
        Assert.Equal({"node1:4", "node2:1"}, IO.File.ReadAllLines(f.savemach.FileName))
        IO.File.Delete(f.savemach.FileName)
        ' Cancelling the Save As dialog must not recreate the file just deleted.
        ClickAndAnswer(f.savemfileas, cancel:=True)
        Assert.False(IO.File.Exists(Path.Combine(Work, "copy")))

        f.Button11.PerformClick()
        Assert.Equal("", f.execut.Text)
        ' After the reset the grid is expected to hold a single row.
        Assert.Equal(1, f.mach.Rows.Count)
    End Sub

    <Fact>
    Public Sub MicrosoftMpiMachineFilesSeparateHostAndProcessorsBySpace()
        Dim hosts = WriteFile("hosts", "node1 4", "node2")
        Dim f = Start()
        ' With this option the machine file uses a space between host and count, both when read
        ' and when written.
        f.msopt.Checked = True
        f.openmac(hosts)
        f.savemfilech.PerformClick()
        Assert.Equal({"node1 4", "node2 1"}, IO.File.ReadAllLines(hosts))
    End Sub

    <Fact>
    Public Sub JobFileSavesAndOpensEveryFieldButThePassword()
        Dim f = StartSignedIn()
        f.execut.Text = "/opt/job/solver"
        f.argum.Text = "-n 10"
        f.msopt.Checked = True
        f.wdir.Text = "/opt/job"
        f.openmac(WriteFile("hosts", "node1 2", "node2 1"))
        f.np.Value = 3
        f.savempil.FileName = Path.Combine(Work, "job.mpil")
        ClickAndAnswer(f.Button6)
        ' The password line is saved empty and the option flag is written as "1"; machine lines
        ' keep the colon form although the option is on.
        Assert.Equal({"alice", "", "LAB", "/opt/job/solver", "-n 10", "1", "/opt/job", "3", "node1:2", "node2:1"},
                     IO.File.ReadAllLines(f.savempil.FileName))

        Dim opened = Start()
        opened.openfile.FileName = f.savempil.FileName
        ClickAndAnswer(opened.Button7)
        Assert.Equal({"alice", "", "LAB", "/opt/job/solver", "-n 10", "/opt/job"},
                     {opened.user.Text, opened.passw.Text, opened.dom.Text, opened.execut.Text, opened.argum.Text, opened.wdir.Text})
        Assert.True(opened.msopt.Checked)
        Assert.Equal(3D, opened.np.Value)
        ' Opening the job restores the option, so the generated launchtemp.txt uses the space
        ' form.
        Assert.Equal({"node1 2", "node2 1"}, IO.File.ReadAllLines(Path.Combine(Bin, "launchtemp.txt")))
    End Sub

    <Fact>
    Public Sub OpenExeMakesTheChosenFileTheExecutable()
        ' An empty file is enough, since only its path is expected to appear.
        Dim exe = WriteFile("solver.exe")
        Dim f = Start()
        f.openfile.FileName = exe
        ClickAndAnswer(f.Button2)
        Assert.Equal(exe, f.execut.Text)
        Assert.Contains(exe, f.execut.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub SubmitRunsTheJobThroughCmdAndMpiexec()
        Dim f = StartSignedIn()
        f.execut.Text = "/bin/sh"
        ' Each launched rank appends its rank, world size and host to "ranks" in the working
        ' folder.
        f.argum.Text = "-c ""echo $PMI_RANK $PMI_SIZE $PMI_HOST >> ranks"""
        f.wdir.Text = Work
        f.openmac(WriteFile("hosts", "localhost:2"))
        f.np.Value = 2

        f.Button3.PerformClick()

        ' The launcher line is built with backslashes after the binary folder and quotes only the
        ' password file, folder, machine file and executable; arguments follow unquoted.
        Assert.Equal("cmd.exe /K mpiexec -pwdfile """ & Bin & "\pwdfile"" -np 2 -dir """ & Work & """ -machinefile """ & Bin & "\launchtemp.txt"" ""/bin/sh"" " & f.argum.Text, f.lanciato.Text)
        Assert.Equal({"LAB\alice", "secret"}, IO.File.ReadAllLines(Path.Combine(Bin, "pwdfile")))
        Dim ranks As String = Path.Combine(Work, "ranks")
        Assert.True(WaitFor(Function() IO.File.Exists(ranks) AndAlso IO.File.ReadAllLines(ranks).Length = 2))
        ' Ranks finish in either order, so lines are sorted before comparing.
        Assert.Equal({"0 2 localhost", "1 2 localhost"}, IO.File.ReadAllLines(ranks).OrderBy(Function(l) l))
        f.Button1.PerformClick()
        ' Clicking Button1 is expected to delete the password file.
        Assert.False(IO.File.Exists(Path.Combine(Bin, "pwdfile")))
    End Sub

    <Fact>
    Public Sub SubmitWithMicrosoftMpiSendsNoPasswordAndRunsInTheExecutablesFolder()
        ' Removed first so its absence afterwards proves this submit did not write it.
        IO.File.Delete(Path.Combine(Bin, "pwdfile"))
        Dim exe = WriteFile("job.sh", "#!/bin/sh", "echo $PMI_RANK > rank")
        Process.Start("chmod", "+x " & exe).WaitForExit()
        Dim f = StartSignedIn()
        f.execut.Text = exe
        f.msopt.Checked = True
        f.openmac(WriteFile("hosts", "localhost 1"))

        f.Button3.PerformClick()

        ' No process count was set, yet -np is 1 from the one-host file; -dir is the script's
        ' folder because the working-folder box was left empty.
        Assert.Equal("cmd.exe /K mpiexecms -np 1 -dir """ & Work & """ -machinefile """ & Bin & "\launchtemp.txt"" """ & exe & """ ", f.lanciato.Text)
        Assert.False(IO.File.Exists(Path.Combine(Bin, "pwdfile")))
        Assert.True(WaitFor(Function() IO.File.Exists(Path.Combine(Work, "rank"))))
    End Sub

    <Fact>
    Public Sub SubmitWithAFieldMissingOnlyShowsTheMessage()
        ' Removed first so its absence proves the failed submit wrote nothing.
        IO.File.Delete(Path.Combine(Bin, "launchtemp.txt"))
        Dim f = StartSignedIn()
        f.dom.Text = ""
        f.execut.Text = "/bin/sh"
        f.openmac(WriteFile("hosts", "localhost:1"))

        Assert.Equal("MessageBoxForm", ClickAndAnswer(f.Button3))
        Assert.Equal("", f.lanciato.Text)
        Assert.False(IO.File.Exists(Path.Combine(Bin, "launchtemp.txt")))
    End Sub

    <Fact>
    Public Sub CheckHostsColoursAnsweringHostsGreenSilentOnesRedAndUnknownOnesGray()
        Dim daemon = Process.Start("smpd")
        Try
            ' Waits for smpd to listen on 8676 before checking, so the first result is not a race.
            Assert.True(WaitFor(Function() Answers(8676)))
            Dim f = Start()
            f.openmac(WriteFile("hosts", "localhost", "no-such-host.invalid"))
            f.Button8.PerformClick()
            Assert.Equal(Color.Green, f.mach.Rows(0).Cells(0).Style.BackColor)
            ' An unresolvable host is marked gray in its count cell.
            Assert.Equal(Color.Gray, f.mach.Rows(1).Cells(1).Style.BackColor)

            daemon.Kill()
            ' Waits until the port is closed, so the second check sees the daemon as silent.
            Assert.True(WaitFor(Function() Not Answers(8676)))
            f.Button8.PerformClick()
            Assert.Equal(Color.Red, f.mach.Rows(0).Cells(1).Style.BackColor)
        Finally
            ' Kills the daemon even when an assertion failed, so later tests do not find port 8676
            ' open.
            If Not daemon.HasExited Then daemon.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub CheckSelectedHostsColoursOnlyTheSelectedRows()
        Dim f = Start()
        f.openmac(WriteFile("hosts", "localhost", "localhost", "localhost"))
        f.mach.ClearSelection()
        f.mach.Rows(1).Selected = True
        f.mach.Rows(2).Selected = True
        f.Button10.PerformClick()
        ' The unselected first row is left uncoloured.
        Assert.Equal(Color.Empty, f.mach.Rows(0).Cells(0).Style.BackColor)
        Assert.Equal(Color.Red, f.mach.Rows(1).Cells(0).Style.BackColor)
        Assert.Equal(Color.Red, f.mach.Rows(2).Cells(1).Style.BackColor)
        ' Checking the selected hosts also clears the selection.
        Assert.Equal(0, f.mach.SelectedRows.Count)
    End Sub

    <Fact>
    Public Sub MsMpiServiceStartsAndStopsOnTheSelectedMachine()
        Dim f = Start()
        f.msopt.Checked = True
        f.openmac(WriteFile("hosts", "localhost 1"))
        Try
            f.mach.Rows(0).Selected = True
            f.startmsmpi.PerformClick()
            ' Starting the service for the selected row is expected to open port 8677.
            Assert.True(WaitFor(Function() Answers(8677)))
            f.Button8.PerformClick()
            Assert.Equal(Color.Green, f.mach.Rows(0).Cells(0).Style.BackColor)

            f.mach.Rows(0).Selected = True
            f.stopmsmpi.PerformClick()
            Assert.True(WaitFor(Function() Not Answers(8677)))
            f.Button8.PerformClick()
            Assert.Equal(Color.Red, f.mach.Rows(0).Cells(0).Style.BackColor)
        Finally
            ' Always asks for the service to stop, so port 8677 is closed for the tests that
            ' follow.
            Process.Start("sc.exe", "\\localhost stop MsMPI").WaitForExit()
        End Try
    End Sub
End Class
