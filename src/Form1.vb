' Main window of a converter that turns a WSJT-X, JTDX or JS8Call comma-separated QSO log into an
' ADIF file, plus side files for rows it cannot convert. Form1_Load restores the settings read by
' ini.ini_read and the saved window position. Button7_Click picks the input log and derives
' out_name from its folder. Button1_Click then streams the log line by line, writing ADIF records
' and routing bad rows to three other files. The shared variables in_name, out_name, strPath and
' the file numbers fileNo2 to fileNo5 carry state between these handlers. Exit_sub writes the
' settings and position back before the application ends.
Option Explicit On

Imports System.IO 'ファイル操作関連
Imports System.Text 'StringBuilderを扱うため

Public Class Form1
    Dim adif_tmp As String
    ''' <summary>
    ''' adif_tmp1 to adif_tmp3 hold the call/mode/report, date/time and band/station parts of one
    ''' ADIF record; Button1_Click clears them before building each record.
    ''' </summary>
    Dim adif_tmp1 As String
    Dim adif_tmp2 As String
    Dim adif_tmp3 As String

    ''' <summary>
    ''' f2, f3, f6 and f7 are reused by their menu handlers until the user closes them, then
    ''' recreated; Disp2ToolStripMenuItem_Click makes its own local Form4 instead of using f4.
    ''' </summary>
    Dim f2 As New Form2
    Dim f3 As New Form3
    Dim f4 As New Form4
    Dim f6 As New Form6
    Dim f7 As New Form7

    ''' <summary>
    ''' Number of rows in the current conversion whose DX call is blank; they are written to the
    ''' blank-call log instead of the ADIF file.
    ''' </summary>
    Dim DX_Call_Enpty_rec As Integer
    ''' <summary>
    ''' Set to 1 for the current row when its call is blank, so the ADIF step is skipped; reset to 0
    ''' at the start of every row.
    ''' </summary>
    Dim DX_Call_Enpty_flag As Integer


    ''' <summary>
    ''' Clears the status labels and creates the data folder strPath. If the settings file exists,
    ''' restores the fields and chooses an input file, then enables the menus whose files exist.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label1.Text = ""
        Label2.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label6.Text = ""
        Label17.Text = ""
        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"

        LocalApplicationData_path = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

        Button1.Enabled = False
        System.IO.Directory.CreateDirectory(strPath)

        If (System.IO.File.Exists(strPath & "DX_Call_Enpty.log") = True) Then
            ErrorToolStripMenuItem.Enabled = True
        Else
            ErrorToolStripMenuItem.Enabled = False
        End If

        If (System.IO.File.Exists(strPath & "wsjtx_log_to_adi.ini") = True) Then
            ini.ini_read()

            ' Val reads the leading number of each version string, so "1.25" gives 1.25; a program
            ' version newer than the saved one discards the stored window position, and the form
            ' opens at its default place.
            If Val(ver) > Val(get_ver) Then
                Dim tmp_path As String
                tmp_path = strPath & "wsjtx_log_to_adi_Form1_posi.ini"
                If (System.IO.File.Exists(tmp_path) = True) Then
                    If System.IO.File.Exists(tmp_path) Then
                        Dim fi As FileInfo
                        fi = New FileInfo(tmp_path)
                        fi.Delete()
                    End If
                End If
            Else
                If (System.IO.File.Exists(strPath & "wsjtx_log_to_adi_Form1_posi.ini") = True) Then

                    load_posi_Form1()

                    ' Val returns 0 for a missing or non-numeric entry, so a damaged position file
                    ' puts the window at the screen corner with zero size requests.
                    Me.Top = Val(Form1_Top)
                    Me.Left = Val(Form1_Left)
                    Me.Height = Val(Form1_Height)
                    Me.Width = Val(Form1_Width)

                End If
            End If
            TextBox1.Text = my_call_log
            TextBox2.Text = my_gl_L4_adi
            TextBox3.Text = my_gl_R2_adi

            ' The four-character left part and two-character right part of the own grid are joined
            ' into one locator, e.g. four plus two characters give a six-character my_gridsquare.
            my_gl_adi = my_gl_L4_adi & my_gl_R2_adi

            ' A non-blank in_name_mae takes precedence over in_name. On this path out_name and
            ' Label6 are not recomputed, so they keep whatever values the settings supplied.
            If Trim(in_name_mae) <> "" Then
                TextBox7.Text = in_name_mae
                TextBox7.Select(TextBox7.Text.Length, 0)
                GetFileRow(in_name_mae)

                ' in_rec is taken from fp_lngCount right after GetFileRow runs on the same file.
                in_rec = fp_lngCount
                ' Padding with five spaces and keeping the rightmost five characters right-aligns
                ' the count: 42 becomes "   42"; a count of 123456 would show only "23456".
                Label17.Text = Strings.Right("     " & in_rec.ToString, 5) & " 件"

                Button1.Enabled = True

                in_name = in_name_mae
            Else
                If Trim(in_name) <> "" Then
                    If (System.IO.File.Exists(in_name) = True) Then
                        TextBox7.Text = in_name
                        TextBox7.Select(TextBox7.Text.Length, 0)
                        GetFileRow(in_name)

                        in_rec = fp_lngCount
                        Label17.Text = Strings.Right("     " & in_rec.ToString, 5) & " 件"

                        Button1.Enabled = True
                    End If
                End If

                ' The default output sits directly in strPath and is named after the input: an
                ' input named wsjtx.log gives strPath & "wsjtx_log.adi". Button7_Click later
                ' places it in a per-program subfolder instead.
                tmp1 = IO.Path.GetFileNameWithoutExtension(in_name)
                out_name = strPath & tmp1 & "_log.adi"
                Label6.Text = out_name
            End If
        End If

        TextBox1.Select(TextBox1.Text.Length, 0)
        TextBox2.Select(TextBox2.Text.Length, 0)
        TextBox3.Select(TextBox3.Text.Length, 0)
        TextBox7.Select(TextBox7.Text.Length, 0)

        TextBox1.Focus()

        ' The view menus are enabled only when the file they display exists on disk.
        If (System.IO.File.Exists(in_name) = True) Then
            INToolStripMenuItem.Enabled = True
        Else
            INToolStripMenuItem.Enabled = False
        End If
        If (System.IO.File.Exists(out_name) = True) Then
            OUTToolStripMenuItem.Enabled = True
        Else
            OUTToolStripMenuItem.Enabled = False
        End If

        ' The blank-call view starts disabled whatever the check above found; Button1_Click
        ' enables it when a conversion finds blank-call rows.
        ErrorToolStripMenuItem.Enabled = False

        KoumokuFusokuToolStripMenuItem.Enabled = False
        KOumokusuOOsugiToolStripMenuItem.Enabled = False

    End Sub


    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Exit_sub()

    End Sub

    ''' <summary>
    ''' Copies the text boxes into the shared settings before ini_write, so the file holds what is
    ''' on screen, then saves the window position and ends the application.
    ''' </summary>
    Private Sub Exit_sub()

        my_call_log = TextBox1.Text
        my_gl_L4_adi = TextBox2.Text
        my_gl_R2_adi = TextBox3.Text
        in_name = TextBox7.Text

        out_name_Folder = "out_Folder_same_exe"

        ini_write()

        save_posi_Form1()

        Application.Exit()

    End Sub


    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Application.Exit in Exit_sub raises this event again; that closing has already saved.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Exit_sub()

    End Sub


    ''' <summary>
    ''' Reads each line with Input and keeps the text after a known "Key=" prefix. InStr matches the
    ''' key anywhere in the line, and a key absent from the file leaves the previous value of its
    ''' variable unchanged.
    ''' </summary>
    Private Sub load_posi_Form1()

        fileName3 = strPath & "wsjtx_log_to_adi_Form1_posi.ini"

        ' fileNo3 is opened and closed within this method, so the same number can be reused by
        ' Button1_Click for the blank-call log.
        FileOpen(fileNo3, fileName3, OpenMode.Input)

        Do While Not EOF(fileNo3)
            Input(fileNo3, tmp)
            If InStr(tmp, "Form1_Top=") > 0 Then
                Form1_Top = Replace(tmp, "Form1_Top=", "")
            End If
            If InStr(tmp, "Form1_Left=") > 0 Then
                Form1_Left = Replace(tmp, "Form1_Left=", "")
            End If
            If InStr(tmp, "Form1_Height=") > 0 Then
                Form1_Height = Replace(tmp, "Form1_Height=", "")
            End If
            If InStr(tmp, "Form1_Width=") > 0 Then
                Form1_Width = Replace(tmp, "Form1_Width=", "")
            End If
        Loop
        FileClose(fileNo3)

    End Sub


    ''' <summary>
    ''' Writes the four Key=value lines in the exact form load_posi_Form1 parses; OpenMode.Output
    ''' replaces the previous file.
    ''' </summary>
    Private Sub save_posi_Form1()

        ' A minimized window reports an off-screen position and a tiny size, so the last saved
        ' position is kept.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Form1_Top = Me.Top.ToString
        Form1_Left = Me.Left.ToString
        Form1_Height = Me.Height.ToString
        Form1_Width = Me.Width.ToString

        fileName3 = strPath & "wsjtx_log_to_adi_Form1_posi.ini"

        FileOpen(fileNo3, fileName3, OpenMode.Output)

        PrintLine(fileNo3, "Form1_Top=" & Form1_Top)
        PrintLine(fileNo3, "Form1_Left=" & Form1_Left)
        PrintLine(fileNo3, "Form1_Height=" & Form1_Height)
        PrintLine(fileNo3, "Form1_Width=" & Form1_Width)

        FileClose(fileNo3)

    End Sub

    ''' <summary>
    ''' Builds the help text from entries 0 to 28 of the array, each followed by a line break, and
    ''' shows it in one message box. Entries 13 to 15 use the LocalApplicationData path found at
    ''' load.
    ''' </summary>
    Private Sub HelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click

        Dim tmp_name(30) As String
        Dim i As Integer

        tmp_name(0) = "wsjtx_log_to_adi.exe  操 作 の 説 明"
        tmp_name(1) = ""
        tmp_name(2) = "これは JTDX.exe 、WSJT-X.exe の wsjtx.log から、"
        tmp_name(3) = "wsjtx_log_adi を作成するツールです。"
        tmp_name(4) = ""
        tmp_name(5) = "さらに JS8Call.exe の js8call.log からは"
        tmp_name(6) = "js8call_log_adi を作成します。"
        tmp_name(7) = ""
        tmp_name(8) = "[ 参照 ] ボタンをクリックして"
        tmp_name(9) = "JTDX.exe 又は WSJT-X.exe の wsjtx.log を、"
        tmp_name(10) = "又は JS8Call.exe の js8call.log を選択・指定して下さい。"
        tmp_name(11) = ""
        tmp_name(12) = "通常では下記にあります。\USER\ の部分は各自のユーザー名"
        tmp_name(13) = LocalApplicationData_path & "\JTDX\wsjtx.log"
        tmp_name(14) = LocalApplicationData_path & "\WSJT-X\wsjtx.log"
        tmp_name(15) = LocalApplicationData_path & "\JS8Call\js8call.log"
        tmp_name(16) = ""
        tmp_name(17) = "変換されたファイルは特定のフォルダ内に作成されます。"
        tmp_name(18) = "「自局のコールサイン」を入力して下さい。"
        tmp_name(19) = "「自局のＧＬ（ 左４桁 ）」を入力して下さい。"
        tmp_name(20) = "「右２桁」を入力して下さい。"
        tmp_name(21) = ""
        tmp_name(22) = "準備が出来たら [ 変　換 ] ボタンをクリックして下さい。"
        tmp_name(23) = ""
        tmp_name(24) = ""
        tmp_name(25) = "メニューの [ 表示２ ] "
        tmp_name(26) = ""
        tmp_name(27) = "入力ファイル wsjtx.log 又は js8call.log を表示します。"
        tmp_name(28) = "ソート、検索等の機能があります。"

        buf = ""
        For i = 0 To 28
            buf = buf & tmp_name(i) & vbCrLf
        Next
        MessageBox.Show(buf)

    End Sub

    ''' <summary>
    ''' Runs the conversion. Every output file is truncated, then each input line is split on commas
    ''' and routed by field count and blank call, and the counts are shown when done.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim strX() As String
        Dim tmp1() As String
        Dim tmp2() As String


        Label1.Text = ""
        Label2.Text = ""
        Label4.Text = ""

        ' The blank-call log goes to a per-program subfolder chosen by a substring of the input
        ' path; if none of the three names appears, the previous log name is kept.
        If InStr(in_name, "WSJT-X") > 0 Then
            DX_Call_Enpty_log_name = strPath & "WSJT-X\DX_Call_Enpty.log"
        Else
            If InStr(in_name, "JTDX") > 0 Then
                DX_Call_Enpty_log_name = strPath & "JTDX\DX_Call_Enpty.log"
            Else
                If InStr(in_name, "JS8Call") > 0 Then
                    DX_Call_Enpty_log_name = strPath & "JS8Call\DX_Call_Enpty.log"
                End If
            End If
        End If

        tx_pwr_log = ""
        comment_log = ""
        name_log = ""
        mode_adi_ = ""

        out_rec = 0

        my_call_log = TextBox1.Text
        my_gl_L4_adi = TextBox2.Text
        my_gl_R2_adi = TextBox3.Text

        in_name = TextBox7.Text

        ErrorToolStripMenuItem.Enabled = False
        DX_Call_Enpty_rec = 0


        ttmp2 = IO.Path.GetFileNameWithoutExtension(in_name)

        ' Repeated after in_name is reloaded from TextBox7, so the log folder follows the path
        ' actually in the text box.
        If InStr(in_name, "WSJT-X") > 0 Then
            DX_Call_Enpty_log_name = strPath & "WSJT-X\DX_Call_Enpty.log"
        Else
            If InStr(in_name, "JTDX") > 0 Then
                DX_Call_Enpty_log_name = strPath & "JTDX\DX_Call_Enpty.log"
            Else
                If InStr(in_name, "JS8Call") > 0 Then
                    DX_Call_Enpty_log_name = strPath & "JS8Call\DX_Call_Enpty.log"
                End If
            End If

        End If
        ' All four outputs use OpenMode.Output, so each file holds only this run's rows.
        FileOpen(fileNo4, strPath & "Koumoku_fusoku.csv", OpenMode.Output)
        FileOpen(fileNo5, strPath & "Koumoku_oosugi.csv", OpenMode.Output)

        FileOpen(fileNo3, DX_Call_Enpty_log_name, OpenMode.Output)
        FileOpen(fileNo2, out_name, OpenMode.Output)


        Dim sr As System.IO.StreamReader
        ' Encoding.Default reads the log in the system's ANSI code page.
        sr = New System.IO.StreamReader(in_name, System.Text.Encoding.Default)

        backup_sub()

        ' The ADIF header is written only when the path contains WSJT-X or JS8Call; otherwise the
        ' file begins directly with records.
        If InStr(in_name, "WSJT-X") > 0 Then
            PrintLine(fileNo2, "WSJT-X  ADIF Export<eoh>")
        Else
            If InStr(in_name, "WSJT-X") > 0 Then
                PrintLine(fileNo2, "WSJT-X  ADIF Export<eoh>")
            Else
                If InStr(in_name, "JS8Call") > 0 Then
                    PrintLine(fileNo2, "JS8Call ADIF Export<eoh>")

                End If
            End If
        End If
        fp = 0
        fp2 = 0

        DX_Call_Enpty_rec = 0

        koumokusu_fusoku_rec = 0
        koumokusu_oosugi_rec = 0
        koumokusu_flag = 0

        Do While sr.Peek <> -1

            DX_Call_Enpty_flag = 0
            koumokusu_flag = 0

            tmp = sr.ReadLine()

            ' Blank or whitespace-only lines are skipped and counted nowhere.
            If Trim(tmp) <> "" Then

                ' The off-date and off-time strings are reset for every row so an eleven-field row
                ' never inherits them from an earlier thirteen-field row.
                yyyymmdd_on_log = ""
                hhmm_on_log = ""
                yyyymmdd_off_log = ""
                hhmm_off_log = ""
                yyyymmdd_off_adi = ""
                hhmm_off_adi = ""

                strX = New String() {","}
                tmp1 = tmp.Split(strX, StringSplitOptions.None)
                ' fp4 is the highest index, one less than the field count: a row with eleven
                ' fields gives 10, one with thirteen gives 12.
                fp4 = tmp1.GetUpperBound(0)

                ' Rows with fewer than eleven fields, or with twelve, are copied unchanged to
                ' Koumoku_fusoku.csv and rows with more than thirteen to Koumoku_oosugi.csv. Neither
                ' kind reaches the ADIF file.
                If fp4 < 10 Or fp4 = 11 Then
                    koumokusu_fusoku_rec = koumokusu_fusoku_rec + 1
                    koumokusu_flag = 1
                    PrintLine(fileNo4, tmp)
                Else
                    If fp4 > 12 Then
                        koumokusu_oosugi_rec = koumokusu_oosugi_rec + 1
                        koumokusu_flag = 1
                        PrintLine(fileNo5, tmp)
                    End If
                End If

                If koumokusu_flag = 0 Then
                    ' Eleven-field layout: on date, on time, call, grid, frequency, mode, sent,
                    ' received, power, comment, name. The date must hold two hyphens, or indexing
                    ' tmp1(1) or tmp1(2) throws.
                    If fp4 = 10 Then
                        '項目数は１０個なのか
                        yyyymmdd_on_log = tmp1(0)
                        hhmm_on_log = tmp1(1)
                        his_call_log = tmp1(2)
                        his_gl_log = tmp1(3)
                        freq_log = tmp1(4)
                        mode_log = tmp1(5)
                        sent_log = tmp1(6)
                        rcvd_log = tmp1(7)
                        power_log = tmp1(8)
                        comments_log = tmp1(9)
                        his_name_log = tmp1(10)

                        strX = New String() {"-"}
                        tmp1 = yyyymmdd_on_log.Split(strX, StringSplitOptions.None)
                        buf1 = tmp1(0)
                        ' Right("0" & x, 2) pads month and day to two digits: "7" becomes "07" and
                        ' "12" stays "12". Removing colons turns "hh:mm:ss" into "hhmmss".
                        buf2 = Strings.Right("0" & tmp1(1), 2)
                        buf3 = Strings.Right("0" & tmp1(2), 2)
                        yyyymmdd_on_adi = buf1 & buf2 & buf3
                        hhmm_on_adi = Replace(hhmm_on_log, ":", "")

                    Else
                        '項目数は１２個なのか
                        If fp4 = 12 Then
                            yyyymmdd_on_log = tmp1(0)
                            hhmm_on_log = tmp1(1)
                            yyyymmdd_off_log = tmp1(2)
                            hhmm_off_log = tmp1(3)
                            his_call_log = tmp1(4)
                            his_gl_log = tmp1(5)
                            freq_log = tmp1(6)
                            mode_log = tmp1(7)
                            sent_log = tmp1(8)
                            rcvd_log = tmp1(9)
                            power_log = tmp1(10)
                            comments_log = tmp1(11)
                            his_name_log = tmp1(12)

                            strX = New String() {"-"}
                            tmp1 = yyyymmdd_on_log.Split(strX, StringSplitOptions.None)
                            buf1 = tmp1(0)
                            buf2 = Strings.Right("0" & tmp1(1), 2)
                            buf3 = Strings.Right("0" & tmp1(2), 2)
                            yyyymmdd_on_adi = buf1 & buf2 & buf3
                            hhmm_on_adi = Replace(hhmm_on_log, ":", "")

                            strX = New String() {"-"}
                            tmp2 = yyyymmdd_off_log.Split(strX, StringSplitOptions.None)
                            buf1 = tmp2(0)
                            buf2 = Strings.Right("0" & tmp2(1), 2)
                            buf3 = Strings.Right("0" & tmp2(2), 2)
                            yyyymmdd_off_adi = buf1 & buf2 & buf3
                            hhmm_off_adi = Replace(hhmm_off_log, ":", "")

                        End If
                    End If


                    ' A row with a blank call is copied unchanged to the blank-call log and
                    ' produces no ADIF record.
                    If Trim(his_call_log) = "" Then
                        PrintLine(fileNo3, tmp)
                        DX_Call_Enpty_rec = DX_Call_Enpty_rec + 1
                        DX_Call_Enpty_flag = 1
                    End If

                    If DX_Call_Enpty_flag = 0 Then

                        his_call_adi = his_call_log
                        his_gl_adi = his_gl_log
                        sent_adi = sent_log
                        rcvd_adi = rcvd_log

                        ' freq_to_band sets band_c from freq_log, and ToLower turns, say, "20M"
                        ' into "20m".
                        freq_to_band()

                        band_adi = band_c.ToLower

                        tx_pwr_adi = ""
                        comment_adi = ""
                        name_adi = ""
                        If Trim(power_log) <> "" Then
                            ' Each tag states the untrimmed length of its value, as ADIF's
                            ' <name:length>value form requires; fields that are blank after
                            ' trimming are omitted entirely.
                            tx_pwr_adi = "<tx_pwr:" & Len(power_log).ToString & ">" & power_log & " "
                        End If
                        If Trim(comments_log) <> "" Then
                            comment_adi = "<comment:" & Len(comments_log).ToString & ">" & comments_log & " "
                        End If
                        If Trim(his_name_log) <> "" Then
                            name_adi = "<name:" & Len(his_name_log).ToString & ">" & his_name_log & " "
                        End If

                        adif_tmp1 = ""
                        adif_tmp2 = ""
                        adif_tmp3 = ""

                        ' A six-character call gives "<call:6>" followed by the call and a
                        ' trailing space; the grid tag is written even when the grid is empty, as
                        ' "<gridsquare:0>".
                        his_call_adi_ = "<call:" & Len(his_call_log).ToString & ">" & his_call_log & " "
                        his_gl_adi_ = "<gridsquare:" & Len(his_gl_log).ToString & ">" & his_gl_log & " "


                        ' FT4 and JS8 are written as mode MFSK with a submode; any other mode is
                        ' copied as is, so "FT8" becomes "<mode:3>FT8 ".
                        If mode_log = "FT4" Then
                            mode_adi_ = "<mode:4>MFSK <submode:3>FT4 "
                        Else
                            If mode_log = "JS8" Then
                                mode_adi_ = "<mode:4>MFSK <submode:3>JS8 "
                            Else
                                mode_adi_ = "<mode:" & Len(mode_log).ToString & ">" & mode_log & " "
                            End If
                        End If

                        sent_adi_ = "<rst_sent:" & Len(sent_adi).ToString & ">" & sent_adi & " "
                        rcvd_adi_ = "<rst_rcvd:" & Len(rcvd_adi).ToString & ">" & rcvd_adi & " "

                        If Trim(yyyymmdd_on_adi) <> "" Then
                            ' The length is fixed at 8 because the converted date is yyyymmdd.
                            yyyymmdd_on_adi_ = "<qso_date:8>" & yyyymmdd_on_adi & " "
                        End If
                        If Trim(hhmm_on_adi) <> "" Then
                            hhmm_on_adi_ = "<time_on:" & Len(hhmm_on_adi).ToString & ">" & hhmm_on_adi & " "
                        End If
                        ' The off tags are cleared per record, so eleven-field rows carry no
                        ' qso_date_off or time_off.
                        yyyymmdd_off_adi_ = ""
                        hhmm_off_adi_ = ""
                        If Trim(yyyymmdd_off_adi) <> "" Then
                            yyyymmdd_off_adi_ = "<qso_date_off:8>" & yyyymmdd_off_adi & " "
                        End If
                        If Trim(hhmm_off_adi) <> "" Then
                            hhmm_off_adi_ = "<time_off:" & Len(hhmm_off_adi).ToString & ">" & hhmm_off_adi & " "
                        End If

                        ' A frequency outside freq_to_band's table leaves band_adi empty,
                        ' producing "<band:0> ".
                        band_adi_ = "<band:" & Len(band_adi).ToString & ">" & band_adi & " "
                        freq_adi_ = "<freq:" & Len(freq_log).ToString & ">" & freq_log & " "
                        my_call_adi_ = "<station_callsign:" & Len(my_call_log).ToString & ">" & my_call_log & " "

                        ' The own grid is rebuilt for every record from the current left and right
                        ' parts.
                        my_gl_adi = my_gl_L4_adi & my_gl_R2_adi
                        my_gl_adi_ = "<my_gridsquare:" & Len(my_gl_adi).ToString & ">" & my_gl_adi & " "

                        adif_tmp1 = his_call_adi_ & his_gl_adi_ & mode_adi_ & sent_adi_ & rcvd_adi_
                        adif_tmp2 = yyyymmdd_on_adi_ & hhmm_on_adi_ & yyyymmdd_off_adi_ & hhmm_off_adi_
                        adif_tmp3 = band_adi_ & freq_adi_ & my_call_adi_ & my_gl_adi_

                        adif_tmp4 = tx_pwr_adi & comment_adi & name_adi
                        ' Trim drops the trailing space before <eor>; with no optional fields the
                        ' group is just "<eor>".
                        adif_tmp4 = Trim(adif_tmp4) & "<eor>"

                        ' One ADIF record per output line, and out_rec counts only rows written
                        ' here.
                        PrintLine(fileNo2, adif_tmp1 & adif_tmp2 & adif_tmp3 & adif_tmp4)
                        out_rec = out_rec + 1

                    End If
                End If
            End If
        Loop
        sr.Close()
        FileClose(fileNo2)
        FileClose(fileNo3)
        FileClose(fileNo4)
        FileClose(fileNo5)
        ' When blank-call rows were found the user may open Form5 at once; it is modal, and the
        ' default button is No.
        If DX_Call_Enpty_rec > 0 Then

            ErrorToolStripMenuItem.Enabled = True

            Dim reslt As DialogResult
            reslt = MessageBox.Show("[ は　い ] ：　表示画面を開く。 " & vbCrLf & vbCrLf &
                                    "[ いいえ ] ：　終了する。", "DX Call が空白のデータが " & DX_Call_Enpty_rec & " 件、あります",
                                    MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Exclamation,
                                    MessageBoxDefaultButton.Button2)
            If (reslt = System.Windows.Forms.DialogResult.Yes) Then

                Dim frm As Form5 = New Form5()
                frm.ShowDialog(Me)
                frm.Dispose()
            ElseIf (reslt = System.Windows.Forms.DialogResult.No) Then
            End If
        End If

        Label2.Text = "出力 " & out_rec.ToString & " 件"

        Label5.Text = BackUp_file & "   and   " & BackUp_file2

        ' Label2 and Label4 turn red when blank-call rows were found, blue otherwise.
        If DX_Call_Enpty_rec > 0 Then
            Label1.Text = "DX Call が空白のデータが " & DX_Call_Enpty_rec & " 件、あります！" & "  メニューの　[ 表示 ] --> [ DX Call が空白 ]"
            Label2.ForeColor = System.Drawing.Color.Red
            Label4.ForeColor = System.Drawing.Color.Red

            ErrorToolStripMenuItem.Enabled = True

        Else
            Label2.ForeColor = System.Drawing.Color.Blue
            Label4.ForeColor = System.Drawing.Color.Blue

            ErrorToolStripMenuItem.Enabled = False

        End If

        ' Label1 is overwritten in order, blank call then too few then too many fields, so only
        ' the last applicable message is shown.
        If koumokusu_fusoku_rec > 0 Then

            Label1.Text = "項目数不足のデータが " & koumokusu_fusoku_rec.ToString & " 件、あります！" & "  メニューの　[ 表示 ] --> [ 項目数不足 ]"
            KoumokuFusokuToolStripMenuItem.Enabled = True
        End If

        If koumokusu_oosugi_rec > 0 Then
            Label1.Text = "項目数過多のデータが " & koumokusu_oosugi_rec.ToString & " 件、あります！" & "  メニューの　[ 表示 ] --> [ 項目数過多 ]"
            KOumokusuOOsugiToolStripMenuItem.Enabled = True
        End If

        ' The output exists after any conversion, so its view is enabled.
        OUTToolStripMenuItem.Enabled = True

        Label4.Text = "変換終了"
    End Sub
    ''' <summary>
    ''' Val reads freq_log as MHz, stopping at the first non-numeric character; ranges are
    ''' inclusive, so "14.074" falls in 14 To 15 and gives "20M". Values in no range, including the
    ''' 0 from an empty string, give an empty band_c.
    ''' </summary>
    Private Sub freq_to_band()

        freq_c = freq_log
        Select Case Val(freq_c)
            Case 0.135 To 0.138
                band_c = "2200M"
                freq_ = "0.135"
            Case 0.472 To 0.479
                band_c = "630M"
                freq_ = "0.475"
            Case 1.0 To 2.0
                band_c = "160M"
                freq_ = "1.9"
            Case 3.0 To 4.0
                band_c = "80M"
                freq_ = "3.5"
            Case 7 To 8
                band_c = "40M"
                freq_ = "7"
            Case 10 To 11
                band_c = "30M"
                freq_ = "10"
            Case 14 To 15
                band_c = "20M"
                freq_ = "14"
            Case 18 To 19
                band_c = "17M"
                freq_ = "18"
            Case 21 To 22
                band_c = "15M"
                freq_ = "21"
            Case 24 To 25
                band_c = "12M"
                freq_ = "24"
            Case 28 To 30
                band_c = "10M"
                freq_ = "28"
            Case 50 To 54
                band_c = "6M"
                freq_ = "50"
            Case 144 To 146
                band_c = "2M"
                freq_ = "144"
            Case 430 To 440
                band_c = "70CM"
                freq_ = "430"
            Case 1200 To 1300
                band_c = "23CM"
                freq_ = "1200"
            Case 2300 To 2450
                band_c = "13CM"
                freq_ = "2400"
            Case 5600 To 5850
                band_c = "6CM"
                freq_ = "5600"
            Case 10000 To 10250
                band_c = "3CM"
                freq_ = "10100"
            Case Else
                band_c = ""
                freq_ = ""

        End Select

    End Sub

    ''' <summary>
    ''' Keeps the shared own-call variable in step with the box and moves the caret to the end after
    ''' every edit.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        my_call_log = TextBox1.Text
        TextBox1.Select(TextBox1.Text.Length, 0)
    End Sub

    ''' <summary>
    ''' Same as TextBox1_TextChanged, for the left four grid characters.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        my_gl_L4_adi = TextBox2.Text
        TextBox2.Select(TextBox2.Text.Length, 0)
    End Sub

    ''' <summary>
    ''' Same for the right two grid characters.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        my_gl_R2_adi = TextBox3.Text
        TextBox3.Select(TextBox3.Text.Length, 0)
    End Sub

    ''' <summary>
    ''' Reuses the open viewer, or creates a new one after the user has closed it, since a closed
    ''' form is disposed.
    ''' </summary>
    Private Sub INToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles INToolStripMenuItem.Click
        If f2 Is Nothing OrElse f2.IsDisposed Then
            f2 = New Form2
        End If
        f2.Show()
    End Sub

    Private Sub OUTToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OUTToolStripMenuItem.Click
        If f3 Is Nothing OrElse f3.IsDisposed Then
            f3 = New Form3
        End If
        f3.Show()
    End Sub


    ''' <summary>
    ''' Each click opens a new Form4 owned by this window, so several can be open at once.
    ''' </summary>
    Private Sub Disp2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Disp2ToolStripMenuItem.Click
        Dim f4 As New Form4
        f4.Show(Me)
    End Sub

    ''' <summary>
    ''' Lets the user pick the input log, then counts its rows and derives out_name from the folder
    ''' containing it.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Label1.Text = ""
        Label2.Text = ""
        Label4.Text = ""


        Dim ofd As New System.Windows.Forms.OpenFileDialog

        With ofd
            .InitialDirectory = LocalApplicationData_path & "\" 'デフォルトのフォルダを指定します。
            .Filter = "*.log Files (wsjtx.log;js8call.log)|*.log"
            .FilterIndex = 1
            .RestoreDirectory = True

            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                in_name = ofd.FileName

                TextBox7.Text = in_name
                TextBox7.Select(TextBox7.Text.Length, 0)

                GetFileRow(in_name)

                in_rec = fp_lngCount
                Label17.Text = Strings.Right("     " & in_rec.ToString, 5) & " 件"

                ttmp2 = IO.Path.GetFileNameWithoutExtension(in_name)

                ' Matching "\WSJT-X\", "\JTDX\" or "\JS8Call\" chooses a subfolder of strPath,
                ' which is created if missing. A path with none of them keeps the previous
                ' out_name.
                If InStr(in_name, "\WSJT-X\") > 0 Then

                    ttmp1 = strPath & "WSJT-X\"
                    System.IO.Directory.CreateDirectory(ttmp1)
                    out_name = ttmp1 & ttmp2 & "_log.adi"
                Else
                    If InStr(in_name, "\JTDX\") > 0 Then

                        ttmp1 = strPath & "JTDX\"
                        System.IO.Directory.CreateDirectory(ttmp1)
                        out_name = ttmp1 & ttmp2 & "_log.adi"
                    Else
                        If InStr(in_name, "\JS8Call\") > 0 Then

                            ttmp1 = strPath & "JS8Call\"
                            System.IO.Directory.CreateDirectory(ttmp1)
                            ' JS8Call output always gets the fixed name js8call_log.adi, whereas
                            ' the other two are named after the input file.
                            out_name = ttmp1 & "js8call_log.adi"
                        End If
                    End If
                End If

                Label6.Text = out_name
                Button1.Enabled = True

            End If
        End With
    End Sub

    Private Sub ErrorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ErrorToolStripMenuItem.Click

        ' Each click opens a new modeless Form5 owned by this window.
        Dim frm As Form5 = New Form5()
        frm.Show(Me)

    End Sub

    ''' <summary>
    ''' Like the IN handler, keeps one Form6 until it is closed.
    ''' </summary>
    Private Sub KoumokuFusokuToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KoumokuFusokuToolStripMenuItem.Click
        If f6 Is Nothing OrElse f6.IsDisposed Then
            f6 = New Form6
        End If
        f6.Show()
    End Sub

    ''' <summary>
    ''' Like the IN handler, keeps one Form7 until it is closed.
    ''' </summary>
    Private Sub KOumokusuOOsugiToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KOumokusuOOsugiToolStripMenuItem.Click
        If f7 Is Nothing OrElse f7.IsDisposed Then
            f7 = New Form7
        End If
        f7.Show()
    End Sub

End Class
