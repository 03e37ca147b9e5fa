''' <summary>
''' Shows a WSJT-X log file (in_name) as a sortable, searchable grid whose dates and times can be
''' shown in UTC or JST. Loading, and every change of the time or frequency option, run the same
''' pipeline. TB is emptied of rows and columns, read_log_to_csv_sub rewrites the log as a
''' seven-field wsjtx_log_tmp.csv in the chosen zone and frequency format, and disp_1st_qso_log_sub
''' loads that file into TB, binds it to DataGridView1, applies the saved column widths and paints
''' empty callsigns pink. Clicking a row's content flips only that row between UTC and JST, and a
''' callsign search marks hits yellow and steps through them. Window position and column widths are
''' written back on Back or on closing, and read again at the next load.
''' </summary>
Public Class Form4
    ''' <summary>
    ''' Stays 0 until disp_1st_qso_log_sub has built the grid, then becomes 1; Back_sub saves column
    ''' widths only when it is 1, so widths of an unbuilt grid are never stored.
    ''' </summary>
    Dim DataGridView1_disp_flag As Integer

    Dim DataGridView1_Widths(9) As Integer
    Dim DataGridView1_Width_now(9) As Integer
    Dim DataGridView1_Widths_ColumnWidthChanged(9) As Integer
    Dim DataGridView1_width_new As Integer
    Dim DataGridView1_width_old As Integer
    Dim wsjtx_log_last_QSO_data_str_ary(7) As String
    Dim ffp As Integer
    Dim hdb_ary(15) As String

    Dim DS As New DataSet
    ''' <summary>
    ''' The one table bound to DataGridView1. Its columns are rebuilt on each refresh, so callers
    ''' must clear both its rows and its columns before disp_1st_qso_log_sub adds them again.
    ''' </summary>
    Dim TB As DataTable = DS.Tables.Add
    Dim DataTbl(17) As String

    Dim bbuf As String
    Dim frg3 As Boolean

    ''' <summary>
    ''' Column and row of the cell last clicked; the UTC/JST converters write back into row PosY.
    ''' </summary>
    Dim PosX, PosY As Integer
    ''' <summary>
    ''' Row whose callsign cell is currently painted yellow, so the next search or the next step can
    ''' turn it white again.
    ''' </summary>
    Dim fp_mae As Integer
    ''' <summary>
    ''' fpp is the index into find_ary of the hit now shown, find_fp is the number of hits of the
    ''' last search, and find_flag is set back to 0 within the same search.
    ''' </summary>
    Dim fpp, find_fp, find_flag As Integer
    ''' <summary>
    ''' Grid row indices of every exact callsign match, in grid order at the time of the search.
    ''' </summary>
    Dim find_ary As New List(Of Integer)

    ''' <summary>
    ''' Grid rows whose callsign was blank, gathered while the temp CSV is written and painted pink
    ''' after binding; the count beside it always equals the list length.
    ''' </summary>
    Dim check_callsign_empty_ary As New List(Of Integer)
    Dim check_callsign_empty_ary_rec As Integer

    ' DataGridView1のヘッダセル用のクラスを作成
    Public Class dgvRowHeaderCell
        Inherits DataGridViewRowHeaderCell
        ''' <summary>
        ''' Paints the row header with every paint part except the content background, since Not
        ''' inverts the single ContentBackground flag.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal graphics As Graphics, _
                ByVal clipBounds As Rectangle, _
                ByVal cellBounds As Rectangle, _
                ByVal rowIndex As Integer, _
                ByVal cellState As DataGridViewElementStates, _
                ByVal value As Object, _
                ByVal formattedValue As Object, _
                ByVal errorText As String, _
                ByVal cellStyle As DataGridViewCellStyle, _
                ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
                ByVal paintParts As DataGridViewPaintParts)

            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, _
                formattedValue, errorText, cellStyle, advancedBorderStyle, _
                Not DataGridViewPaintParts.ContentBackground)

        End Sub
    End Class

    ' DataGridView1のヘッダセル用のクラスを作成
    Public Class dgvColumnHeaderCell
        Inherits DataGridViewColumnHeaderCell
        ''' <summary>
        ''' Same painting rule as the row header cell above, applied to column header cells.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal graphics As Graphics, _
                ByVal clipBounds As Rectangle, _
                ByVal cellBounds As Rectangle, _
                ByVal rowIndex As Integer, _
                ByVal cellState As DataGridViewElementStates, _
                ByVal value As Object, _
                ByVal formattedValue As Object, _
                ByVal errorText As String, _
                ByVal cellStyle As DataGridViewCellStyle, _
                ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
                ByVal paintParts As DataGridViewPaintParts)

            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, _
                formattedValue, errorText, cellStyle, advancedBorderStyle, _
                Not DataGridViewPaintParts.ContentBackground)

        End Sub
    End Class

    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The position file is optional; without it the form keeps its designed position and size.
        If System.IO.File.Exists(strPath & "wsjtx_log_to_adi_Form4_posi.ini") = True Then
            load_posi_Form4()
            ' Val gives 0 for a value that is not a number, so a damaged entry moves the form to
            ' the screen edge instead of failing.
            Me.Top = Val(Form4_Top)
            Me.Left = Val(Form4_Left)
            Me.Height = Val(Form4_Height)
            Me.Width = Val(Form4_Width)
        End If

        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"
        Label2.Text = in_name
        Label3.Text = ""

        Button3.Visible = False
        Button3.Enabled = False
        Button3.Text = "次を検索"
        TextBox1.Focus()

        If System.IO.File.Exists(strPath & "wsjtx_log_to_adi.ini") = True Then
            ini.ini_read()
            ' Setting Checked to True raises that radio button's CheckedChanged handler when the
            ' value really changes, and the handler already rebuilds the grid once. A non-empty
            ' unknown value leaves the buttons as designed.
            If time_utc_jst = "all_utc" Then
                RadioButton1.Checked = True
                RadioButton1.ForeColor = Color.Blue
                RadioButton2.Checked = False
                RadioButton2.ForeColor = Color.Black
                RadioButton3.Checked = False
                RadioButton3.ForeColor = Color.Black
            ElseIf time_utc_jst = "all_jst" Then
                RadioButton2.Checked = True
                RadioButton2.ForeColor = Color.Blue
                RadioButton1.Checked = False
                RadioButton1.ForeColor = Color.Black
                RadioButton3.Checked = False
                RadioButton3.ForeColor = Color.Black
            ElseIf time_utc_jst = "ja_jst" Then
                RadioButton3.Checked = True
                RadioButton3.ForeColor = Color.Blue
                RadioButton1.Checked = False
                RadioButton1.ForeColor = Color.Black
                RadioButton2.Checked = False
                RadioButton2.ForeColor = Color.Black
            ElseIf time_utc_jst = "" Then
                ' An empty setting is stored back as all_utc, so later code and ini_write see a
                ' defined value.
                time_utc_jst = "all_utc"
                RadioButton1.Checked = True
                RadioButton1.ForeColor = Color.Blue
                RadioButton2.Checked = False
                RadioButton2.ForeColor = Color.Black
                RadioButton3.Checked = False
                RadioButton3.ForeColor = Color.Black
            End If
            If freq_disp = "yes" Then
                CheckBox1.Checked = True
                CheckBox1.ForeColor = Color.Blue
            Else
                ' Any value other than yes is normalised to No. Changing CheckBox1 here can also
                ' fire its handler, which rebuilds the grid and writes the settings.
                freq_disp = "No"
                CheckBox1.Checked = False
                CheckBox1.ForeColor = Color.Black
            End If
        End If

        ' Affects only the columns the grid holds at this moment.
        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.SortMode = DataGridViewColumnSortMode.Automatic
        Next

        DataGridView1_disp_flag = 0
        ' Needed even after the handlers above may have built the grid, because adding the same
        ' column names to TB twice raises an exception.
        TB.Clear()
        TB.Columns.Clear()
        DGVClear(DataGridView1)

        ' The order matters: the temp CSV and the blank-callsign list must exist before
        ' disp_1st_qso_log_sub reads them.
        read_log_to_csv_sub()
        disp_1st_qso_log_sub()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Does nothing on a grid with no rows; otherwise unbinds it, drops its columns and restores
    ''' the header and border look.
    ''' </summary>
    Private Sub DGVClear(ByVal dgv As DataGridView)
        With dgv
            If .Rows.Count > 0 Then
                .Columns.Clear()                                                '列のクリア
                .DataSource = Nothing
                .RowHeadersVisible = True                                      '行ヘッダー表示
                .RowTemplate.Height = 21                                        '行高さ
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 23                                       '列ヘッダー行の高さ
                .TopLeftHeaderCell = Nothing                                    '列ヘッダー行と行ヘッダー列との交差部分
                .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
                .GridColor = SystemColors.ControlDark
                .Refresh()                                                      '再表示
            End If
        End With
    End Sub

    ''' <summary>
    ''' Converts each usable log line into one temp CSV line of date, time, callsign, frequency,
    ''' mode, sent and received report. fp counts written lines only, so it matches the grid row
    ''' each line becomes.
    ''' </summary>
    Private Sub read_log_to_csv_sub()
        FileOpen(fileNo2, strPath & "wsjtx_log_tmp.csv", OpenMode.Output)
        Dim objReader As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)

        fp = 0
        check_callsign_empty_ary.Clear()
        check_callsign_empty_ary_rec = 0
        Do Until objReader.Peek() = -1
            tmp = objReader.ReadLine()
            yyyymmdd_on_log = ""
            hhmm_on_log = ""
            yyyymmdd_off_log = ""
            hhmm_off_log = ""
            ' Blank lines are skipped without advancing fp.
            If Not Trim(tmp) = "" Then
                Dim buf_ary() As String = tmp.Split(New String() {","}, StringSplitOptions.None)
                fp4 = buf_ary.GetUpperBound(0)
                ' 11 fields give only the start date and time. 13 fields also give the end date
                ' and time. A line with any other count gives no grid row.
                If fp4 = 10 Then
                    yyyymmdd_on_log = buf_ary(0)
                    hhmm_on_log = buf_ary(1)
                    his_call_log = buf_ary(2)
                    his_gl_log = buf_ary(3)
                    freq_log = buf_ary(4)
                    mode_log = buf_ary(5)
                    sent_log = buf_ary(6)
                    rcvd_log = buf_ary(7)
                    power_log = buf_ary(8)
                    comments_log = buf_ary(9)
                    his_name_log = buf_ary(10)
                ElseIf fp4 = 12 Then
                    yyyymmdd_on_log = buf_ary(0)
                    hhmm_on_log = buf_ary(1)
                    yyyymmdd_off_log = buf_ary(2)
                    hhmm_off_log = buf_ary(3)
                    his_call_log = buf_ary(4)
                    his_gl_log = buf_ary(5)
                    freq_log = buf_ary(6)
                    mode_log = buf_ary(7)
                    sent_log = buf_ary(8)
                    rcvd_log = buf_ary(9)
                    power_log = buf_ary(10)
                    comments_log = buf_ary(11)
                    his_name_log = buf_ary(12)

                    ' Only the 13-field layout builds yyyymmdd_on_adi. For example "2021-3-5"
                    ' gives 2021, "03" and "05", so "20210305". A date without two dashes would
                    ' index past the split array.
                    buf_ary = yyyymmdd_on_log.Split(New String() {"-"}, StringSplitOptions.None)
                    buf1 = buf_ary(0)
                    buf2 = Microsoft.VisualBasic.Right("0" & buf_ary(1), 2)
                    buf3 = Microsoft.VisualBasic.Right("0" & buf_ary(2), 2)
                    yyyymmdd_on_adi = buf1 & buf2 & buf3
                Else
                    Continue Do
                End If

                ' fp is recorded before it is incremented, so it is the zero-based row this line
                ' will occupy in the unsorted grid.
                If Trim(his_call_log) = "" Then
                    check_callsign_empty_ary.Add(fp)
                    check_callsign_empty_ary_rec = check_callsign_empty_ary_rec + 1
                End If

                ' For example "14.074000" splits into "14" and "074000". The integer part is
                ' right-aligned to four characters as "  14". With freq_disp yes the decimals are
                ' cut to "074", giving "  14.074 "; otherwise "  14.074000 ".
                If InStr(freq_log, ".") > 0 Then
                    buf_ary = freq_log.Split(New String() {"."}, StringSplitOptions.None)
                    buf0 = buf_ary(0)
                    buf1 = buf_ary(1)
                    buf0 = Microsoft.VisualBasic.Right("    " & buf0, 4)

                    If freq_disp = "yes" Then
                        buf1 = Microsoft.VisualBasic.Left(buf1, 3)
                    End If
                    freq_log = buf0 & "." & buf1 & " "
                End If

                '追加していた、末尾の英数字を九州2区の局に反応し無い様にする為に末尾 ''/数字 は削除する。
                calls_chk = his_call_log
                ' Removes every "/digit" pair anywhere in the copy; his_call_log itself stays
                ' unchanged for display.
                For i = 0 To 9
                    calls_chk = Replace(calls_chk, "/" & i, "")
                Next
                ' /QRPP is removed before /QRP, and /MM before /M, so the shorter pattern cannot
                ' leave a stray P or M behind.
                calls_chk = Replace(calls_chk, "/QRPP", "")
                calls_chk = Replace(calls_chk, "/QRP", "")
                calls_chk = Replace(calls_chk, "/P", "")
                calls_chk = Replace(calls_chk, "/MM", "")
                calls_chk = Replace(calls_chk, "/M", "")

                ' With a prefix or suffix still present, the shorter part is kept. For example
                ' "KH6/JA1ABC" gives "KH6"; on equal lengths the right part wins. Parts after a
                ' second slash are ignored.
                If InStr(calls_chk, "/") Then
                    buf_ary = calls_chk.Split(New String() {"/"}, StringSplitOptions.None)
                    call_l = buf_ary(0)
                    call_r = buf_ary(1)
                    If Len(call_l) < Len(call_r) Then
                        calls_chk = call_l
                    Else
                        calls_chk = call_r
                    End If
                End If

                ' ja_dx_chk, read below for the ja_jst choice, is taken after this call from
                ' calls_chk.
                check_JA_DX_sub()

                ' 11-field lines carry no end time, so the start date and time stand in. The grid
                ' shows the end time whenever it exists.
                If Trim(yyyymmdd_off_log) = "" Then
                    yyyymmdd_off_log = yyyymmdd_on_log
                End If
                If Trim(hhmm_off_log) = "" Then
                    hhmm_off_log = hhmm_on_log
                End If

                ymd_utc = Replace(yyyymmdd_off_log, "-", "/")
                ' Keeps "hh:mm" from a longer time such as "hh:mm:ss". The U or J suffix added
                ' after it is what the click handler uses to tell the zone of a row.
                hhmm_utc = Microsoft.VisualBasic.Left(hhmm_off_log, 5)
                ymd_thw_utc = ymd_utc
                hhmm_thw_utc = hhmm_utc & "U"

                ' ymd_jst and hhmm_jst are read right after this call as the JST form of ymd_utc
                ' and hhmm_utc.
                UTC_to_JST_sub()

                ymd_thw_jst = ymd_jst
                hhmm_thw_jst = hhmm_jst & "J"

                If time_utc_jst = "all_utc" Then
                    ymd_thw = ymd_thw_utc
                    hhmm_thw = hhmm_thw_utc
                ElseIf time_utc_jst = "ja_jst" Then
                    If ja_dx_chk = "ja" Then
                        ymd_thw = ymd_thw_jst
                        hhmm_thw = hhmm_thw_jst
                    Else
                        ymd_thw = ymd_thw_utc
                        hhmm_thw = hhmm_thw_utc
                    End If
                ElseIf time_utc_jst = "all_jst" Then
                    ymd_thw = ymd_thw_jst
                    hhmm_thw = hhmm_thw_jst
                ElseIf time_utc_jst = "" Then
                    ymd_thw = ymd_thw_utc
                    hhmm_thw = hhmm_thw_utc
                End If
                ' Seven fields in the exact order disp_1st_qso_log_sub maps to the Date to My
                ' columns. A comma inside any field would shift every field after it.
                Me.bbuf = _
                    ymd_thw & "," & _
                    hhmm_thw & "," & _
                    his_call_log & "," & _
                    freq_log & "," & _
                    mode_log & "," & _
                    sent_log & "," & _
                    rcvd_log
                PrintLine(fileNo2, bbuf)
                ' fp is the grid row of the next line.
                fp = fp + 1
            End If
        Loop
        ' Both files are closed only after the whole log is read, so the temp CSV is complete
        ' before it is displayed.
        objReader.Close()
        FileClose(fileNo2)
    End Sub

    ''' <summary>
    ''' Builds TB from the temp CSV and binds it. The grid is hidden while rows are added, so it
    ''' draws once at the end.
    ''' </summary>
    Private Sub disp_1st_qso_log_sub()
        DataGridView1.Visible = False
        DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)

        DGVClear(DataGridView1)
        If DataGridView1.Rows.Count > 2 Then
            DataGridView1.Columns.Clear()         '列のクリア
            DataGridView1.DataSource = Nothing
            DataGridView1.Refresh()
        End If

        ' The width setting is a comma list of eight pixel widths in column order, the same format
        ' Back_sub writes.
        If Trim(DataGridView1_cell_width) = "" Then DataGridView1_cell_width = DataGridView1_cell_width_initial
        Dim buf_ary() As String = DataGridView1_cell_width.Split(New String() {","}, StringSplitOptions.None)

        ' These names are also the sort keys of Sort2ToolStripMenuItem_Click, so renaming a column
        ' breaks that sort.
        TB.Columns.Add("No", Type.GetType("System.String"))
        TB.Columns.Add("Date", Type.GetType("System.String"))
        TB.Columns.Add("Time", Type.GetType("System.String"))
        TB.Columns.Add("Callsign", Type.GetType("System.String"))
        TB.Columns.Add("Freq", Type.GetType("System.String"))
        TB.Columns.Add("Mode", Type.GetType("System.String"))
        TB.Columns.Add("His", Type.GetType("System.String"))
        TB.Columns.Add("My", Type.GetType("System.String"))

        DataGridView1.RowHeadersVisible = False

        Dim i As Integer
        fileName4 = strPath & "wsjtx_log_tmp.csv"
        If System.IO.File.Exists(fileName4) = True Then
            Dim tmp_ary1(7) As String
            Dim objReader1 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)
            ' Row numbers start at 1 and are right-aligned to four characters. For example "   9"
            ' sorts before "  10" as text, which keeps the string column in numeric order up to
            ' 9999.
            ffp = 1
            Do Until objReader1.Peek() = -1
                tmp = objReader1.ReadLine()
                Dim buf_ary1() As String = tmp.Split(New String() {","}, StringSplitOptions.None)
                tmp_ary1(0) = Microsoft.VisualBasic.Right("    " & ffp.ToString, 4)
                tmp_ary1(1) = buf_ary1(0)
                tmp_ary1(2) = buf_ary1(1)
                ' Callsigns are stored upper case, because the search compares against an
                ' upper-cased copy of the text box.
                tmp_ary1(3) = UCase(buf_ary1(2))
                tmp_ary1(4) = buf_ary1(3)
                tmp_ary1(5) = buf_ary1(4)
                tmp_ary1(6) = buf_ary1(5)
                tmp_ary1(7) = buf_ary1(6)

                TB.Rows.Add(tmp_ary1)

                ffp = ffp + 1
            Loop
            objReader1.Close()
            DataGridView1.DataSource = TB

            For i = 0 To 7
                ' Each width string converts implicitly to Integer, so the setting needs at least
                ' eight numeric entries.
                DataGridView1.Columns(i).Width = buf_ary(i)
            Next

            If Me.WindowState = FormWindowState.Normal Then
                ' Scrolls to the bottom, so the newest QSOs are in view when the window is not
                ' minimised or maximised.
                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView1.Rows.Count - 1
            End If

        End If
        ' Right alignment lines the padded frequencies up on the decimal point.
        DataGridView1.Columns.Item(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Must follow binding and come before any user sort, because the stored indices refer to
        ' the original file order.
        check_callsign_empty_sub()

        DataGridView1.Visible = True
        DataGridView1_disp_flag = 1
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Paints the Callsign cell (column 3) of each recorded row pink.
    ''' </summary>
    Private Sub check_callsign_empty_sub()
        If check_callsign_empty_ary_rec > 0 Then
            For i = 0 To check_callsign_empty_ary_rec - 1
                fp1 = check_callsign_empty_ary(i)
                DataGridView1.Item(3, fp1).Style.BackColor = Color.Pink
            Next
        End If
    End Sub

    ''' <summary>
    ''' Input reads up to each comma or line end. Every value found by its key replaces the last
    ''' one, and a missing key keeps the earlier value.
    ''' </summary>
    Private Sub load_posi_Form4()
        fileName3 = strPath & "wsjtx_log_to_adi_Form4_posi.ini"
        FileOpen(fileNo3, fileName3, OpenMode.Input)
        Do Until EOF(fileNo3)
            Input(fileNo3, tmp)
            If InStr(tmp, "Form4_Top=") > 0 Then
                Form4_Top = Replace(tmp, "Form4_Top=", "")
            End If
            If InStr(tmp, "Form4_Left=") > 0 Then
                Form4_Left = Replace(tmp, "Form4_Left=", "")
            End If
            If InStr(tmp, "Form4_Height=") > 0 Then
                Form4_Height = Replace(tmp, "Form4_Height=", "")
            End If
            If InStr(tmp, "Form4_Width=") > 0 Then
                Form4_Width = Replace(tmp, "Form4_Width=", "")
            End If
        Loop
        FileClose(fileNo3)
    End Sub

    Private Sub save_posi_Form4()
        ' A minimized window reports an off-screen position and a tiny size, so the last saved
        ' position is kept.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Values are stored as text with key= prefixes in the format load_posi_Form4 parses.
        Form4_Top = Me.Top.ToString
        Form4_Left = Me.Left.ToString
        Form4_Height = Me.Height.ToString
        Form4_Width = Me.Width.ToString

        fileName3 = strPath & "wsjtx_log_to_adi_Form4_posi.ini"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        PrintLine(fileNo3, "Form4_Top=" & Form4_Top)
        PrintLine(fileNo3, "Form4_Left=" & Form4_Left)
        PrintLine(fileNo3, "Form4_Height=" & Form4_Height)
        PrintLine(fileNo3, "Form4_Width=" & Form4_Width)
        FileClose(fileNo3)
    End Sub

    ''' <summary>
    ''' Copies the radio choice back into time_utc_jst and packs the current widths of columns 0 to
    ''' 7 into one comma list. The settings are written only while ini_write_flag is 0, and the flag
    ''' is then set, so a later Back or close skips the write while it stays 1.
    ''' </summary>
    Private Sub Back_sub()
        Dim i, fp0 As Integer
        If RadioButton1.Checked = True Then
            time_utc_jst = "all_utc"
        ElseIf RadioButton2.Checked = True Then
            time_utc_jst = "all_jst"
        ElseIf RadioButton3.Checked = True Then
            time_utc_jst = "ja_jst"
        End If
        If DataGridView1_disp_flag = 1 Then
            fp0 = DataGridView1.Columns.Item(0).Width
            DataGridView1_cell_width = fp0.ToString
            For i = 1 To 6
                fp = DataGridView1.Columns.Item(i).Width
                DataGridView1_cell_width = DataGridView1_cell_width & "," & fp.ToString
            Next
            fp = DataGridView1.Columns.Item(7).Width
            DataGridView1_cell_width = DataGridView1_cell_width & "," & fp.ToString
            If ini_write_flag = 0 Then
                ini.ini_write()
                ini_write_flag = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves settings and position, then only hides the form.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackToolStripMenuItem.Click
        Back_sub()
        save_posi_Form4()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs the same save steps as Back before the form goes away.
    ''' </summary>
    Private Sub Form4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Back_sub()
        save_posi_Form4()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Keeps fixed margins around the grid. For example an 800 by 600 form gives a 760 by 415 grid
    ''' placed 135 pixels from the top.
    ''' </summary>
    Private Sub Form4_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        With DataGridView1
            .Top = 135
            .Width = Me.Width - 40
            .Height = Me.Height - 185
        End With
    End Sub

    ''' <summary>
    ''' Acts only when this button becomes checked. Unchecking the other two raises their handlers
    ''' too, but those return at once because their Checked is False.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            time_utc_jst = "all_utc"
            RadioButton1.ForeColor = Color.Blue
            RadioButton2.Checked = False
            RadioButton2.ForeColor = Color.Black
            RadioButton3.Checked = False
            RadioButton3.ForeColor = Color.Black

            ' Clearing rows and columns first is required before rebuilding; the same steps follow
            ' in the two handlers below.
            TB.Clear()
            TB.Columns.Clear()
            read_log_to_csv_sub()
            disp_1st_qso_log_sub()
            TextBox1.Focus()
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            time_utc_jst = "all_jst"
            RadioButton2.ForeColor = Color.Blue
            RadioButton1.Checked = False
            RadioButton1.ForeColor = Color.Black
            RadioButton3.Checked = False
            RadioButton3.ForeColor = Color.Black

            TB.Clear()
            TB.Columns.Clear()
            read_log_to_csv_sub()
            disp_1st_qso_log_sub()
            TextBox1.Focus()
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            time_utc_jst = "ja_jst"
            RadioButton3.ForeColor = Color.Blue
            RadioButton1.Checked = False
            RadioButton1.ForeColor = Color.Black
            RadioButton2.Checked = False
            RadioButton2.ForeColor = Color.Black

            TB.Clear()
            TB.Columns.Clear()
            read_log_to_csv_sub()
            disp_1st_qso_log_sub()
            TextBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' CellContentClick fires only on a click on the cell's text. Column 1 holds the date and
    ''' column 2 the time with its zone letter, and a time with neither J nor U is left as it is.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        PosX = DataGridView1.CurrentCell.ColumnIndex
        PosY = DataGridView1.CurrentCell.RowIndex
        buf1 = DataGridView1.Item(1, PosY).Value
        buf2 = DataGridView1.Item(2, PosY).Value
        If InStr(buf2, "J") > 0 Then
            change_JST_to_UTC_sub()
        ElseIf InStr(buf2, "U") > 0 Then
            change_UTC_to_JST_sub()
        End If

    End Sub

    ''' <summary>
    ''' Strips the zone letter, for example "09:30J" becomes "09:30". ymd_utc and hhmm_utc are read
    ''' after JST_to_UTC_sub. Only the grid cells change, so any rebuild brings back the zone chosen
    ''' by the radio buttons.
    ''' </summary>
    Private Sub change_JST_to_UTC_sub()
        ymd_jst = buf1
        hhmm_jst = Microsoft.VisualBasic.Left(buf2, 5)
        JST_to_UTC_sub()
        ymd_thw_utc = ymd_utc
        hhmm_thw_utc = hhmm_utc & "U"
        DataGridView1.Item(1, PosY).Value = ymd_thw_utc
        DataGridView1.Item(2, PosY).Value = hhmm_thw_utc
    End Sub

    ''' <summary>
    ''' The reverse of the method above: the UTC cells of row PosY are replaced by JST with a J
    ''' suffix.
    ''' </summary>
    Private Sub change_UTC_to_JST_sub()
        ymd_utc = buf1
        hhmm_utc = Microsoft.VisualBasic.Left(buf2, 5)
        UTC_to_JST_sub()
        ymd_thw_jst = ymd_jst
        hhmm_thw_jst = hhmm_jst & "J"
        DataGridView1.Item(1, PosY).Value = ymd_thw_jst
        DataGridView1.Item(2, PosY).Value = hhmm_thw_jst
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"

        ' Only entries 0 to 33 are filled and joined, one per line, into the message.
        Dim buf_ary(40) As String
        buf_ary(0) = "　　　　　操　作　説　明"
        buf_ary(1) = ""
        buf_ary(2) = ""
        buf_ary(3) = "１．wsjtx.log の時刻は全てＵＴＣになっています。"
        buf_ary(4) = "　　表示を「全てＵＴＣ」「全てＪＳＴ」「ＪＡ局はＪＳＴ」の"
        buf_ary(5) = "　　選択・指定が出来ます。"
        buf_ary(6) = ""
        buf_ary(7) = "２．表示している時刻を変更するには"
        buf_ary(8) = "　　希望の行をマウスで左クリックします。"
        buf_ary(9) = "　　表示中の時刻がＵＴＣならＪＳＴに変換されて再表示されます。"
        buf_ary(10) = "　　表示中の時刻がＪＳＴならＵＴＣに変換されて再表示されます。"
        buf_ary(11) = ""
        buf_ary(12) = ""
        buf_ary(13) = "３．ヘッダー部の項目部分をクリックするとソートされます。"
        buf_ary(14) = "　　▲で昇順にソート、再度クリックすると▼で降順ソートされます。"
        buf_ary(15) = ""
        buf_ary(16) = "４．ウインドウのサイズの変更が出来ます。"
        buf_ary(17) = ""
        buf_ary(18) = "５．各セルの幅の変更が出来ます。"
        buf_ary(19) = "　　希望の項目のセル幅を変更して下さい。"
        buf_ary(20) = "　　終了時にセル幅の保存をしていますので"
        buf_ary(21) = "　　次回の表示でセル幅の復元します。"
        buf_ary(22) = ""
        buf_ary(23) = "６．コールサインを入力して、そのままＥｎｔｅｒキーをクリック"
        buf_ary(24) = "　　又は [ コールサイン検索 ] ボタンをクリックすると"
        buf_ary(25) = "　　該当コールサインがあればセルが黄色に変わります。"
        buf_ary(26) = ""
        buf_ary(27) = "　　同一コールサインが複数ある場合には"
        buf_ary(28) = "　　コールサインでソートして置いてから検索する良いでしょう。"
        buf_ary(29) = ""
        buf_ary(30) = "７．メニューの「保存」"
        buf_ary(31) = "　　表示中の内容を下記ファイル名に保存します。"
        buf_ary(32) = "　　" & strPath & "wsjtx_log.csv"""
        buf_ary(33) = ""

        buf = ""
        For i = 0 To 33
            buf = buf & buf_ary(i) & vbNewLine
        Next
        MessageBox.Show(buf)
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Stored upper case so it compares directly with the upper-cased Callsign column.
        search_callsign = TextBox1.Text.ToUpper
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button1_sub()
    End Sub

    ''' <summary>
    ''' Finds rows whose whole Callsign cell equals the search text exactly, so partial callsigns
    ''' never match.
    ''' </summary>
    Private Sub Button1_sub()
        Label3.Text = ""

        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"
        ' The mark of the previous search is taken off first.
        If find_fp > 0 Then
            ' find_fp still holds the hit count of the previous search here, which shows whether a
            ' yellow mark is left to remove.
            DataGridView1.Item(3, fp_mae).Style.BackColor = Color.White
            DataGridView1.Invalidate()
        End If
        find_ary.Clear()

        fp = 1
        fp2 = DataGridView1.RowCount
        find_fp = 0
        find_flag = 0
        ' Scans rows in the order shown now, so after a sort the hits follow the sorted order.
        For i = 0 To fp2 - 1
            buf1 = DataGridView1.Item(3, i).Value
            If search_callsign = buf1 Then
                find_ary.Add(i)
                find_fp = find_fp + 1
            End If
        Next

        If find_fp > 0 Then
            fp4 = find_ary(0)
            DataGridView1.Item(3, find_ary(0)).Style.BackColor = Color.Yellow
            DataGridView1.Invalidate()
            fp_mae = find_ary(0)
            ' Leaves two rows above the hit when possible. For example a hit on row 10 scrolls so
            ' row 8 is first; rows 0 to 2 are scrolled to directly.
            If fp4 > 2 Then
                DataGridView1.FirstDisplayedScrollingRowIndex = find_ary(0) - 2
            Else
                DataGridView1.FirstDisplayedScrollingRowIndex = find_ary(0)
            End If
        End If

        TextBox1.Focus()

        If find_fp > 0 Then
            find_flag = 1
            Button3.Enabled = True
            Button3.Visible = True
            Button3.Text = "次を検索"
            find_flag = 0
            ' The counter starts at the first hit, and fpp 0 points at it in find_ary. With no
            ' hits, Button3 keeps its earlier state.
            Label3.Text = "1 / " & find_ary.Count.ToString
            fpp = 0
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Stops at the last hit. The two-row offset test reads fp4, which Button1_sub set to the
        ' first hit's row.
        If fpp + 1 >= find_fp Then Exit Sub
        fpp = fpp + 1
        DataGridView1.Item(3, fp_mae).Style.BackColor = Color.White
        DataGridView1.Item(3, find_ary(fpp)).Style.BackColor = Color.Yellow
        DataGridView1.Invalidate()
        If fp4 > 2 Then
            DataGridView1.FirstDisplayedScrollingRowIndex = find_ary(fpp) - 2
        Else
            DataGridView1.FirstDisplayedScrollingRowIndex = find_ary(fpp)
        End If

        fp_mae = find_ary(fpp)
        Label3.Text = (fpp + 1).ToString & " / " & find_ary.Count.ToString
        ' For example with 3 hits the label goes 1 / 3, 2 / 3, 3 / 3, and at the last one the
        ' button is disabled with a finished text.
        If fpp = find_fp - 1 Then
            Button3.Text = "最終まで検索完了"
            Button3.Enabled = False
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        TextBox1.Text = ""
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter runs the same search as the search button.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            Button1_sub()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with the new frequency format and writes the settings at once, not only on
    ''' Back or closing.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"
        If CheckBox1.Checked = True Then
            freq_disp = "yes"
            CheckBox1.ForeColor = Color.Blue
        Else
            freq_disp = "No"
            CheckBox1.ForeColor = Color.Black
        End If
        TB.Clear()
        TB.Columns.Clear()
        read_log_to_csv_sub()
        disp_1st_qso_log_sub()
        TextBox1.Focus()
        ini.ini_write()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"
        fileName4 = strPath & "wsjtx_log.csv"
        ' Overwrites wsjtx_log.csv in shift_jis with the grid as shown, including its sort order
        ' and any rows flipped between UTC and JST.
        Using csvWriter As New System.IO.StreamWriter(fileName4, False, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim rowCount As Integer = DataGridView1.Rows.Count
            ' The extra new-entry row at the bottom is left out of the file.
            If DataGridView1.AllowUserToAddRows Then

                rowCount -= 1
            End If
            For i As Integer = 0 To rowCount - 1

                Dim cellArray As New List(Of String)()
                For j As Integer = 0 To DataGridView1.Columns.Count - 1
                    cellArray.Add(DataGridView1.Item(j, i).Value.ToString())

                Next
                csvWriter.WriteLine(String.Join(",", cellArray.ToArray()))

            Next
        End Using
        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC     保存完了しました。"
    End Sub

    Private Sub SortToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SortToolStripMenuItem.Click
        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"

        ' The second call decides the result: the grid ends sorted ascending by the Callsign
        ' column.
        DataGridView1.Sort(DataGridView1.Columns(3), System.ComponentModel.ListSortDirection.Descending)
        DataGridView1.Sort(DataGridView1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub Sort2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Sort2ToolStripMenuItem.Click
        Me.Text = " wsjtx_log_to_adi ver " & ver & Space(20) & "@EVVOTEC"
        ' Sorts through the DataView of the bound table, so several keys apply at once; all
        ' columns are strings, so the comparisons are textual.
        Dim dv As DataView = DirectCast(DataGridView1.DataSource, DataTable).DefaultView
        dv.Sort = "Callsign ASC,Date ASC,Time ASC,Mode ASC,Freq ASC"
    End Sub
End Class
