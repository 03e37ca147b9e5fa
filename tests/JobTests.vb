' One test a job of the program, through its own windows.
Public Class JobTests
    Inherits Harness

    Const Good1 = "2024-01-15,13:00:00,2024-01-15,13:01:00,K1ABC,FN42,7.074000,FT4,-05,-08,50W,tnx,John"
    Const Good2 = "2024-01-15,14:00:00,2024-01-15,14:01:00,JA1ABC,PM95,14.074000,FT8,-10,-12,,,"
    Const Blank = "2024-01-15,15:00:00,2024-01-15,15:01:00,,,7.074000,FT8,-01,-02,,,"
    Const TooFew = "2024-01-16,10:00:00,K3AA,FN20,7.074000,FT8,-01,-02,1W,x"
    Const TooMany = "a,b,c,d,e,f,g,h,i,j,k,l,m,n"
    Const Twelve = "2024-01-16,11:00:00,2024-01-16,11:01:00,K4BB,EM10,7.074000,FT8,-01,-02,1W,x"

    <Fact>
    Public Sub Start_and_Exit_menu_end_the_program_with_code_0()
        ' Copies the built program and its System assemblies into the test folder. After exit, its
        ' settings and position file are read from that folder.
        Dim built = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
        For Each name In Directory.GetFiles(built).Where(Function(n) n.Contains("wsjtx_log_to_adi.exe") OrElse Path.GetFileName(n).StartsWith("System."))
            File.Copy(name, Path.Combine(Folder, Path.GetFileName(name)))
        Next
        ' The path is quoted so a folder with spaces reaches mono as one argument.
        Dim program = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Folder, "wsjtx_log_to_adi.exe") & """") With {.UseShellExecute = False})
        ' --sync makes xdotool wait until a visible window with that title exists, then print its
        ' id.
        Dim window = Xdotool("search --sync --onlyvisible --name wsjtx_log_to_adi")
        ' One click at point 20,12 in the window is the only input before the exit code is
        ' checked.
        Xdotool("mousemove --window " & window & " 20 12 click 1")
        If Not program.WaitForExit(30000) Then program.Kill()
        ' A second wait makes ExitCode available even after Kill.
        program.WaitForExit()
        Assert.Equal(0, program.ExitCode)
        ' A first start writes EVVOTEC as the station call, which is also the station_callsign in
        ' the ADIF output.
        Assert.Equal("my_call_log=EVVOTEC", Setting("my_call_log"))
        Assert.True(File.Exists(Path.Combine(Folder, "wsjtx_log_to_adi_Form1_posi.ini")))
    End Sub

    Private Shared Function Xdotool(args As String) As String
        Dim run = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        If Not run.WaitForExit(30000) Then run.Kill()
        ' Trim drops the newline from the printed window id.
        Return run.StandardOutput.ReadToEnd().Trim()
    End Function

    <Fact>
    Public Sub Closing_the_window_saves_and_the_next_start_restores()
        ' Three lines, so the count label later reads "    3 件".
        Dim log = WriteLog(Good1, Good2, Good1)
        OnUiThread(Sub()
                       Dim f = StartWith(log)
                       f.TextBox1.Text = "JA1ZZZ"
                       f.TextBox2.Text = "PM95"
                       f.TextBox3.Text = "xy"
                       f.Left = 40
                       f.Top = 30
                       ' A form opened with Show is disposed by Close, and that is what the
                       ' assertion checks.
                       f.Close()
                       Assert.True(f.IsDisposed)
                       Dim g As New Form1
                       g.Show()
                       ' The new window restores the three fields, the log path and its line count
                       ' from what closing saved.
                       Assert.Equal({"JA1ZZZ", "PM95", "xy", log, "    3 件"}, {g.TextBox1.Text, g.TextBox2.Text, g.TextBox3.Text, g.TextBox7.Text, g.Label17.Text})
                       Assert.Equal({40, 30}, {g.Left, g.Top})
                   End Sub)
    End Sub

    <Fact>
    Public Sub Browse_shows_the_line_count_and_sets_the_output_file()
        OnUiThread(Sub()
                       Dim f = StartWith(WriteLog(Good1, Good2))
                       Assert.Equal("    2 件", f.Label17.Text)
                       ' The output goes under strPath, in a folder named after the log's parent
                       ' folder: in\WSJT-X\wsjtx.log gives WSJT-X\wsjtx_log.adi.
                       Assert.Equal(Folder & "\WSJT-X\wsjtx_log.adi", f.Label6.Text)
                       Assert.True(f.Button1.Enabled)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Convert_writes_ADIF_routes_bad_rows_and_backs_up()
        OnUiThread(Sub()
                       ' Field counts are 13, 12, 10, 13, 14 and 11. The 11- and 13-field rows are
                       ' converted, the 10- and 12-field rows go to Koumoku_fusoku.csv, and the
                       ' 14-field row goes to Koumoku_oosugi.csv.
                       Dim f = StartWith(WriteLog(Good1, Twelve, TooFew, Good2, TooMany,
                                                  "2024-01-16,09:00:00,K2XYZ,FN31,10.136000,JS8,-03,-04,5W,,Bob"))
                       f.Button1.PerformClick()
                       ' Three rows are converted: Good1, Good2 and the eleven-field row.
                       Assert.Equal({"出力 3 件", "変換終了"}, {f.Label2.Text, f.Label4.Text})
                       Assert.StartsWith("項目数過多のデータが 1 件", f.Label1.Text)
                       Assert.EndsWith("\wsjtx.log   and   wsjtx_log.adi", f.Label5.Text)
                   End Sub)
        Dim adif = File.ReadAllLines(Path.Combine(Folder, "WSJT-X", "wsjtx_log.adi"))
        ' A header line plus one line per converted row.
        Assert.Equal(4, adif.Length)
        Assert.Equal("WSJT-X  ADIF Export<eoh>", adif(0))
        ' FT4 becomes mode MFSK with submode FT4, and 7.074 MHz gives 40m. Dates lose their dashes
        ' and times their colons. Each tag's length counts the value's characters, for example
        ' call:5 for K1ABC.
        Assert.Equal("<call:5>K1ABC <gridsquare:4>FN42 <mode:4>MFSK <submode:3>FT4 <rst_sent:3>-05 <rst_rcvd:3>-08 " &
                     "<qso_date:8>20240115 <time_on:6>130000 <qso_date_off:8>20240115 <time_off:6>130100 <band:3>40m " &
                     "<freq:8>7.074000 <station_callsign:7>EVVOTEC <my_gridsquare:6>AB12cd <tx_pwr:3>50W <comment:3>tnx <name:4>John<eor>", adif(1))
        ' FT8 stays a plain mode, and empty power, comment and name fields produce no tags.
        Assert.Equal("<call:6>JA1ABC <gridsquare:4>PM95 <mode:3>FT8 <rst_sent:3>-10 <rst_rcvd:3>-12 " &
                     "<qso_date:8>20240115 <time_on:6>140000 <qso_date_off:8>20240115 <time_off:6>140100 <band:3>20m " &
                     "<freq:9>14.074000 <station_callsign:7>EVVOTEC <my_gridsquare:6>AB12cd <eor>", adif(2))
        ' The eleven-field row has no end date and time, and takes none from the row before.
        Assert.Equal("<call:5>K2XYZ <gridsquare:4>FN31 <mode:4>MFSK <submode:3>JS8 <rst_sent:3>-03 <rst_rcvd:3>-04 <qso_date:8>20240116 <time_on:6>090000 " &
                     "<band:3>30m <freq:9>10.136000 <station_callsign:7>EVVOTEC <my_gridsquare:6>AB12cd <tx_pwr:2>5W <name:3>Bob<eor>", adif(3))
        ' Rows keep their input order in the short-row file.
        Assert.Equal({Twelve, TooFew}, File.ReadAllLines(Path.Combine(Folder, "Koumoku_fusoku.csv")))
        Assert.Equal({TooMany}, File.ReadAllLines(Path.Combine(Folder, "Koumoku_oosugi.csv")))
        ' The blank-call file exists but is empty, because no row here lacks a DX call.
        Assert.Empty(File.ReadAllLines(Path.Combine(Folder, "WSJT-X", "DX_Call_Enpty.log")))
        ' The backup sits in a subfolder of BackUp\WSJT-X and holds both the log and the ADIF file
        ' that was there before.
        Dim copies = Directory.GetFiles(Path.Combine(Folder, "BackUp", "WSJT-X"), "*", SearchOption.AllDirectories)
        Assert.Equal({"wsjtx.log", "wsjtx_log.adi"}, copies.Select(Function(c) Path.GetFileName(c)).OrderBy(Function(c) c))
    End Sub

    <Fact>
    Public Sub Blank_DX_calls_are_set_aside_and_shown_on_Yes()
        Dim caption As String = Nothing, shown As String = Nothing
        OnUiThread(Sub()
                       Dim f = StartWith(WriteLog(Blank, Good1))
                       Answer(Sub(box)
                                  caption = box.Text
                                  ' The viewer handler is registered before Yes closes the box, so
                                  ' its timer is already running when the viewer opens modally.
                                  Answer(Sub(viewer)
                                             shown = CType(viewer, Form5).TextBox1.Text
                                             viewer.Close()
                                         End Sub)
                                  ' Setting DialogResult on a modal form closes it and returns Yes
                                  ' to the program.
                                  box.DialogResult = DialogResult.Yes
                              End Sub)
                       f.Button1.PerformClick()
                   End Sub)
        Assert.Equal("DX Call が空白のデータが 1 件、あります", caption)
        ' The viewer holds only the blank-call row, ending in a line break.
        Assert.Equal(Blank & vbCrLf, shown)
        ' Header plus Good1; the blank row is not converted.
        Assert.Equal(2, File.ReadAllLines(Path.Combine(Folder, "WSJT-X", "wsjtx_log.adi")).Length)
    End Sub

    <Theory>
    <InlineData("INToolStripMenuItem", "in/WSJT-X/wsjtx.log")>
    <InlineData("OUTToolStripMenuItem", "wsjtx_log.adi")>
    <InlineData("ErrorToolStripMenuItem", "WSJT-X/DX_Call_Enpty.log")>
    <InlineData("KoumokuFusokuToolStripMenuItem", "Koumoku_fusoku.csv")>
    <InlineData("KOumokusuOOsugiToolStripMenuItem", "Koumoku_oosugi.csv")>
    Public Sub Viewers_show_their_files(item As String, file As String)
        OnUiThread(Sub()
                       Dim f = StartWith(WriteLog(Good1, Blank, TooFew, TooMany))
                       ' No dismisses the blank-call prompt without opening a viewer.
                       Answer(Sub(box) box.DialogResult = DialogResult.No)
                       f.Button1.PerformClick()
                       f.Close()
                       ' The second conversion runs from a fresh main window that starts from the
                       ' settings the first one saved.
                       Dim g As New Form1
                       g.Show()
                       Answer(Sub(box) box.DialogResult = DialogResult.No)
                       g.Button1.PerformClick()
                       ' The menu items are non-public properties, so reflection reaches them by
                       ' name.
                       CType(GetType(Form1).GetProperty(item, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(g), ToolStripMenuItem).PerformClick()
                       ' The viewer is taken to be the last form opened.
                       Dim viewer = Application.OpenForms.Cast(Of Form).Last()
                       ' Backslashes are turned into slashes so the path matches the test data.
                       Assert.EndsWith(file, viewer.Text.Replace("\", "/"))
                       ' The viewer's single text box must hold the whole file.
                       Assert.Equal(IO.File.ReadAllText(Path.Combine(Folder, file)), Controls(viewer).OfType(Of TextBox).Single().Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Help_shows_the_instructions()
        Dim shown As String = Nothing
        OnUiThread(Sub()
                       Dim f As New Form1
                       f.Show()
                       Answer(Sub(box)
                                  shown = MessageOf(box)
                                  box.Close()
                              End Sub)
                       f.HelpToolStripMenuItem.PerformClick()
                   End Sub)
        ' The help MessageBox is read through reflection before it is closed.
        Assert.Contains("[ 参照 ] ボタンをクリックして", shown)
    End Sub
End Class
