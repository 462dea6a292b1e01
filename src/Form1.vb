Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Form1 is the only class here, a front end that builds and runs an MPI launch command. The grid
''' `mach` is bound to the DataTable `mafile`. Load, save, launch and host-check all read the
''' machine rows from that grid. Throughout, the grid's last row is treated as the blank entry row,
''' so loops stop at Rows.Count - 2.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Backing table for the machines grid: column 0 is the host name and column 1 is the processor
    ''' count.
    ''' </summary>
    Private mafile As New DataTable
    ''' <summary>
    ''' Path of the machine file passed to -machinefile. It is set by openmac, and by savemfile when
    ''' lancio is True. It stays empty until one of them runs, which savemfilech_Click checks.
    ''' </summary>
    Private macfile As String

    ''' <summary>
    ''' Switches the app domain to Windows principals, then tests the current user against the
    ''' built-in Administrators role. Form1_Load uses the result to decide whether to write
    ''' file-association keys.
    ''' </summary>
    Public Function IsAdmin() As Boolean
        IsAdmin = False
        ' Under the default policy the current principal is not a WindowsPrincipal, so the cast
        ' below would fail without this call.
        AppDomain.CurrentDomain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)
        Dim wp As System.Security.Principal.WindowsPrincipal = _
            CType(System.Threading.Thread.CurrentPrincipal, System.Security.Principal.WindowsPrincipal)
        If wp.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
            IsAdmin = True
        End If
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim i As Integer
        ' Clears any grid selection before the grid is rebound to a newly loaded file.
        For i = 0 To mach.Rows.Count - 1
            mach.Rows.Item(i).Selected = False
        Next i
        If openfile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            openmac(openfile.FileName)
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'register app type
        If IsAdmin() = True Then
            ' Maps the .mpil extension to the mpil type. The open command passes the clicked
            ' file's path, quoted, as the first argument, which Form1_Load reads back through
            ' CommandLineArgs(0).
            My.Computer.Registry.ClassesRoot.CreateSubKey(".mpil").SetValue("", "mpil", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey("mpil\shell\open\command").SetValue("", Application.ExecutablePath & " """ & "%l" & """ ", Microsoft.Win32.RegistryValueKind.String)
        End If

        Dim stream As System.IO.StreamReader
        mafile.Columns.Add("Machine")
        mafile.Columns.Add("Processors")

        ' The cache is the history file written by Form1_close. The "#args" and "#wdir" marker
        ' lines switch sections and are not added themselves. Example: lines "a.exe", "#args",
        ' "-v" put a.exe in execut and -v in argum.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\cache") = True Then
            stream = New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\cache")
            Dim section As Integer = 0
            While stream.Peek <> -1
                Dim stringa As String = stream.ReadLine
                If stringa = "#args" Then
                    section = 1
                ElseIf stringa = "#wdir" Then
                    section = 2
                End If
                If section = 0 And stringa <> "#args" And stringa <> "#wdir" Then
                    execut.Items.Add(stringa)
                End If
                If section = 1 And stringa <> "#args" And stringa <> "#wdir" Then
                    argum.Items.Add(stringa)
                End If
                If section = 2 And stringa <> "#args" And stringa <> "#wdir" Then
                    wdir.Items.Add(stringa)
                End If
            End While
            stream.Close()
        End If
        mach.DataSource = mafile
        mach.Columns.Item(0).Width = 130
        Me.Show()
        If My.Application.CommandLineArgs.Count > 0 Then
            openmpil(My.Application.CommandLineArgs(0))
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If openfile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            execut.Text = openfile.FileName
            execut.Items.Add(openfile.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Launch handler. Because the last grid row is the blank entry row, Rows.Count &gt; 1 means at
    ''' least one machine has been entered.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim cmdline As String
        If user.Text <> "" And passw.Text <> "" And dom.Text <> "" And mach.Rows.Count > 1 And execut.Text <> "" Then
            ' Rewrites the current grid rows to launchtemp.txt and makes that file macfile. The
            ' -machinefile option therefore reflects any edits made in the grid, not the file
            ' first opened.
            savemfile(My.Application.Info.DirectoryPath & "\launchtemp.txt", True)

            cmdline = ""
            If msopt.Checked = True Then
                cmdline = "mpiexecms "
            Else
                cmdline = "mpiexec "
            End If

            If msopt.Checked = False Then
                Dim stream1 As System.IO.StreamWriter
                stream1 = New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\pwdfile", False)
                stream1.WriteLine(dom.Text & "\" & user.Text)
                stream1.WriteLine(passw.Text)
                stream1.Close()
                cmdline = cmdline & "-pwdfile """ & My.Application.Info.DirectoryPath & "\pwdfile"" "
            End If

            cmdline = cmdline & "-np " & np.Value & " "
            ' A blank working directory defaults to the folder of the executable in msopt mode,
            ' and otherwise to the folder of the argument text. Example: "C:\jobs\in.dat" gives
            ' "C:\jobs". Path errors are swallowed, leaving the directory empty.
            If wdir.Text = "" Then
                Try
                    If msopt.Checked = True Then
                        wdir.Text = System.IO.Path.GetDirectoryName(execut.Text)
                    Else
                        wdir.Text = System.IO.Path.GetDirectoryName(argum.Text)
                    End If
                Catch ex As Exception

                End Try
            End If
            ' The finished command looks like: mpiexec -pwdfile "...\pwdfile" -np 4 -dir "C:\jobs"
            ' -machinefile "...\launchtemp.txt" "C:\jobs\a.exe" args.
            cmdline = cmdline & "-dir """ & wdir.Text & """ "
            cmdline = cmdline & "-machinefile """ & macfile & """ "
            cmdline = cmdline & """" & execut.Text & """ "
            cmdline = cmdline & argum.Text

            ' Process.Start with a user name takes the password as a SecureString, so the text is
            ' copied into one and sealed.
            Dim sec As New System.Security.SecureString()
            Dim chr As Char
            With sec
                For Each chr In passw.Text.ToCharArray
                    .AppendChar(chr)
                Next
                .MakeReadOnly()
            End With
            ' cmd.exe /K runs under the entered domain account and keeps its window open after the
            ' command ends. The full command line is echoed to lanciato.
            System.Diagnostics.Process.Start("cmd.exe", " /K " & cmdline, user.Text, sec, dom.Text)
            lanciato.Text = "cmd.exe /K " & cmdline
        Else
            MsgBox("Fill all required fields before launch. Machines must be more than one.")
        End If
    End Sub

    Private Sub savemfilech_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles savemfilech.Click
        ' Writes back to the current machine file. After a launch or openmpil, that file is
        ' launchtemp.txt rather than the one the user opened.
        If macfile <> "" Then
            savemfile(macfile, False)
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' The filter is changed only for this dialog. It is reset afterwards, along with the file
        ' name, because Button4 and Button2 reuse openfile.
        openfile.Filter = "Mpil files|*.mpil"
        Dim i As Integer
        For i = 0 To mach.Rows.Count - 1
            mach.Rows.Item(i).Selected = False
        Next i
        If openfile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            openmpil(openfile.FileName)
        End If
        openfile.Filter = "All files|*.*"
        openfile.FileName = ""
    End Sub

    ''' <summary>
    ''' Line order must match openmpil: user, an empty line in the password slot, domain,
    ''' executable, arguments, "1"/"0" for msopt, working dir and process count. One host:processors
    ''' line per machine follows. A reloaded file therefore has an empty password.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If savempil.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim stream As System.IO.StreamWriter
            stream = New System.IO.StreamWriter(savempil.FileName, False)
            stream.WriteLine(user.Text)
            stream.WriteLine("")
            stream.WriteLine(dom.Text)
            stream.WriteLine(execut.Text)
            stream.WriteLine(argum.Text)
            If msopt.Checked = True Then
                stream.WriteLine("1")
            Else
                stream.WriteLine("0")
            End If
            stream.WriteLine(wdir.Text)
            stream.WriteLine(np.Value)
            Dim i As Integer
            ' The separator is always ":" here regardless of msopt, because openmpil always splits
            ' on ":".
            For i = 0 To mach.Rows.Count - 2
                stream.WriteLine(mach.Rows(i).Cells(0).Value & ":" & mach.Rows(i).Cells(1).Value)
            Next
            stream.Close()
        End If
    End Sub

    ''' <summary>
    ''' Unbinds the grid while mafile is cleared and refilled, then rebinds it. The separator is ":"
    ''' normally and a space in msopt mode, matching savemfile. Blank lines yield no fields and are
    ''' skipped. Example: "node1:4" adds (node1, 4) and "node2" adds (node2, 1).
    ''' </summary>
    Public Sub openmac(ByVal filename As String)
        Dim stream As System.IO.StreamReader
        Dim sp As String = ":"

        mach.DataSource = Nothing
        mafile.Rows.Clear()
        stream = New System.IO.StreamReader(filename)

        If msopt.Checked Then sp = " "

        While stream.Peek <> -1
            Dim stringa As String = stream.ReadLine
            Dim results() As String
            results = stringa.Split(sp.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            If results.Length >= 2 Then
                mafile.Rows.Add(results(0), results(1))
            ElseIf results.Length = 1 Then
                mafile.Rows.Add(results(0), 1)
            End If
        End While
        stream.Close()
        macfile = filename
        ' The process count becomes the number of machine lines, not the sum of processors.
        ' Example: three hosts with 4 processors each give 3.
        np.Value = mafile.Rows.Count
        mach.DataSource = mafile
    End Sub

    ''' <summary>
    ''' Reads fields in the order Button6 writes them. The process-count line goes through a string
    ''' conversion, so a non-numeric or out-of-range value raises an exception before the machine
    ''' lines are read.
    ''' </summary>
    Public Sub openmpil(ByVal filename As String)
        Dim stream As System.IO.StreamReader
        stream = New System.IO.StreamReader(filename)
        user.Text = stream.ReadLine
        passw.Text = stream.ReadLine
        dom.Text = stream.ReadLine
        execut.Text = stream.ReadLine
        argum.Text = stream.ReadLine
        Dim str As String = stream.ReadLine
        If str = "1" Then
            msopt.Checked = True
        Else
            msopt.Checked = False
        End If
        wdir.Text = stream.ReadLine
        np.Value = stream.ReadLine
        mach.DataSource = Nothing
        mafile.Rows.Clear()
        Dim sp As String = ":"
        While stream.Peek <> -1
            Dim stringa As String = stream.ReadLine
            Dim results() As String
            results = stringa.Split(sp.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            If results.Length >= 2 Then
                mafile.Rows.Add(results(0), results(1))
            ElseIf results.Length = 1 Then
                mafile.Rows.Add(results(0), 1)
            End If
        End While
        mach.DataSource = mafile
        stream.Close()
        ' Saves the loaded machines to launchtemp.txt and points macfile at it, so a launch or
        ' plain save uses them.
        savemfile(My.Application.Info.DirectoryPath & "\launchtemp.txt", True)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Me.Cursor = Cursors.WaitCursor
        ' Selects every row, then deselects the blank entry row, so checkhost sees only real
        ' machines. The selection is cleared again afterwards.
        mach.SelectAll()
        mach.Rows.Item(mach.Rows.Count - 1).Selected = False
        checkhost(mach.SelectedRows)
        Dim i As Integer
        For i = 0 To mach.Rows.Count - 2
            mach.Rows.Item(i).Selected = False
        Next i
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' For each row, DNS resolution of the host name is tried first, and a failure colours the row
    ''' gray. A resolved host gets a TCP connect attempt and turns green if connected, red
    ''' otherwise. The port is 8676, 8677 with msopt, or 22 with ssh; ssh wins when both are
    ''' checked. The calls block the UI thread, hence the wait cursor in callers.
    ''' </summary>
    Public Sub checkhost(ByVal righe As DataGridViewSelectedRowCollection)
        Dim i As Integer
        For i = 0 To righe.Count - 1
            Dim hostname As String
            hostname = righe(i).Cells(0).Value
            Dim port As Integer = 8676
            If msopt.Checked = True Then
                port = 8677
            End If
            If ssh.Checked = True Then
                port = 22
            End If
            Dim ipAddress As IPAddress
            Dim hostNotFound As Boolean = False
            Try
                ' The address only proves the name resolves; Connect resolves the host name again
                ' itself.
                ipAddress = System.Net.Dns.GetHostEntry(hostname).AddressList(0)
            Catch ex As System.Exception
                hostNotFound = True
            End Try
            If hostNotFound = False Then
                Dim client As New TcpClient()
                Try
                    client.Connect(hostname, port)
                Catch ex As Exception
                End Try
                If (client.Connected) Then
                    righe(i).Cells(0).Style.BackColor = Color.Green
                    righe(i).Cells(1).Style.BackColor = Color.Green
                Else
                    righe(i).Cells(0).Style.BackColor = Color.Red
                    righe(i).Cells(1).Style.BackColor = Color.Red
                End If
                client.Close()
            Else
                righe(i).Cells(0).Style.BackColor = Color.Gray
                righe(i).Cells(1).Style.BackColor = Color.Gray
            End If
        Next
    End Sub

    Private Sub execut_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles execut.LostFocus
        If execut.Text <> "" Then
            ' History entries are added without a duplicate check, so repeats accumulate and are
            ' saved to the cache.
            execut.Items.Add(execut.Text)
        End If
    End Sub

    Private Sub argum_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles argum.LostFocus
        If argum.Text <> "" Then
            argum.Items.Add(argum.Text)
        End If
    End Sub

    Private Sub Form1_close(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        Dim stream As System.IO.StreamWriter
        ' Writes the history in the section layout Form1_Load parses, then removes pwdfile.
        ' File.Delete does not fail when the file is absent.
        stream = New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\cache", False)
        Dim i As Integer
        For i = 0 To execut.Items.Count - 1
            stream.WriteLine(execut.Items.Item(i).ToString)
        Next
        stream.WriteLine("#args")
        For i = 0 To argum.Items.Count - 1
            stream.WriteLine(argum.Items.Item(i).ToString)
        Next
        stream.WriteLine("#wdir")
        For i = 0 To wdir.Items.Count - 1
            stream.WriteLine(wdir.Items.Item(i).ToString)
        Next
        stream.Close()
        System.IO.File.Delete(My.Application.Info.DirectoryPath & "\pwdfile")
    End Sub

    Private Sub wdir_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wdir.LostFocus
        If wdir.Text <> "" Then
            wdir.Items.Add(wdir.Text)
        End If
    End Sub

    ''' <summary>
    ''' Runs sc.exe \\host start MsMPI for each selected machine under the entered account. Each
    ''' process gets its own SecureString.
    ''' </summary>
    Private Sub startmsmpi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startmsmpi.Click
        Dim i As Integer
        If mach.SelectedRows.Count = 0 Then Exit Sub
        For i = 0 To mach.SelectedRows.Count - 1
            Dim sec As New System.Security.SecureString()
            Dim chr As Char
            With sec
                For Each chr In passw.Text.ToCharArray
                    .AppendChar(chr)
                Next
                .MakeReadOnly()
            End With
            System.Diagnostics.Process.Start("sc.exe", "\\" & mach.SelectedRows.Item(i).Cells(0).Value & " start MsMPI", user.Text, sec, dom.Text)
        Next
    End Sub

    Private Sub savemfileas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles savemfileas.Click
        If mach.Rows.Count > 0 Then
            If savemach.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' lancio is False, so macfile keeps pointing at the file used for launch and plain
                ' save.
                savemfile(savemach.FileName, False)
            End If
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Me.Cursor = Cursors.WaitCursor
        checkhost(mach.SelectedRows)
        Dim i As Integer
        ' Deselecting shrinks SelectedRows, so the loop walks backwards to keep indexes valid.
        For i = mach.SelectedRows.Count - 1 To 0 Step -1
            mach.SelectedRows.Item(i).Selected = False
        Next i
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        execut.Text = ""
        argum.Text = ""
        wdir.Text = ""
        ' Clears the fields and machine rows, but user, password and domain are kept.
        mafile.Rows.Clear()
        mach.DataSource = mafile
    End Sub

    ''' <summary>
    ''' Writes each real grid row as host, separator and processors. The separator is ":" or a space
    ''' in msopt mode, matching what openmac parses. With lancio True, the written file becomes the
    ''' launch machine file.
    ''' </summary>
    Public Sub savemfile(ByVal filename As String, ByVal lancio As Boolean)
        Dim stream1 As System.IO.StreamWriter
        Dim sp As String = ":"
        If msopt.Checked Then sp = " "
        stream1 = New System.IO.StreamWriter(filename, False)
        Dim i As Integer
        For i = 0 To mach.Rows.Count - 2
            stream1.WriteLine(mach.Rows(i).Cells(0).Value & sp & mach.Rows(i).Cells(1).Value)
        Next
        stream1.Close()
        If lancio = True Then
            macfile = filename
        End If
    End Sub

    Private Sub stopmsmpi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stopmsmpi.Click
        Dim i As Integer
        If mach.SelectedRows.Count = 0 Then Exit Sub
        For i = 0 To mach.SelectedRows.Count - 1
            Dim sec As New System.Security.SecureString()
            Dim chr As Char
            With sec
                For Each chr In passw.Text.ToCharArray
                    .AppendChar(chr)
                Next
                .MakeReadOnly()
            End With
            ' Mirrors startmsmpi_Click but sends the stop command to the MsMPI service on each
            ' selected host.
            System.Diagnostics.Process.Start("sc.exe", "\\" & mach.SelectedRows.Item(i).Cells(0).Value & " stop MsMPI", user.Text, sec, dom.Text)
        Next
    End Sub
End Class
