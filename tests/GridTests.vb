' The jobs of 表示２, the grid of the log, opened from the main window.
Public Class GridTests
    Inherits Harness

    ''' <summary>
    ''' Five log rows. The third has a blank call for the pink check. K1ABC appears twice for the
    ''' search test. The last row has twelve fields; the saved CSV has four lines, and that row is
    ''' not among them.
    ''' </summary>
    Private Shared ReadOnly Rows As String() = {
        "2024-01-15,23:30:00,2024-01-15,23:31:00,K1ABC,FN42,7.074512,FT8,-05,-08,,,",
        "2024-01-15,23:40:00,2024-01-15,23:41:00,JA1ABC,PM95,14.074000,FT8,-10,-12,,,",
        "2024-01-16,00:10:00,2024-01-16,00:11:00,,,7.074000,FT8,-01,-02,,,",
        "2024-01-16,01:00:00,2024-01-16,01:01:00,K1ABC,FN42,21.074000,FT4,-03,-04,,,",
        "2024-01-16,02:00:00,2024-01-16,02:01:00,K4BB,EM10,7.074000,FT8,-01,-02,1W,x"}

    Private Function Grid() As Form4
        ' Builds a fresh program folder, picks the log, and opens the grid window.
        Return OpenGrid(StartWith(WriteLog(Rows)))
    End Function

    ''' <summary>Paints the grid, and checks that exactly the rows with a blank call are pink.</summary>
    Private Shared Sub AssertPinkOnBlankCalls(f As Form4)
        ' Refresh paints the grid first, because the colours are checked only after painting.
        f.Refresh()
        ' Column 3 holds the call sign, and the loop leaves the final grid row out of the check.
        For i = 0 To f.DataGridView1.Rows.Count - 2
            ' Compares two booleans, so a blank call without pink fails, and so does pink on a
            ' filled call.
            Assert.Equal(CStr(f.DataGridView1.Item(3, i).Value) = "", f.DataGridView1.Item(3, i).Style.BackColor = Color.Pink)
        Next
    End Sub

    Private Shared Function DateTimeOf(f As Form4, row As Integer) As String
        ' Joins the date and time columns, for example "2024/01/15" and "23:31U".
        Return f.DataGridView1.Item(1, row).Value & " " & f.DataGridView1.Item(2, row).Value
    End Function

    <Fact>
    Public Sub Grid_lists_the_log_numbered_with_the_newest_in_view()
        OnUiThread(Sub()
                       Dim f = Grid()
                       ' Numbers are right-aligned to four characters, and grid row 3 shows number
                       ' 4.
                       Assert.Equal({"   1", "   4"}, {f.DataGridView1.Item(0, 0).Value, f.DataGridView1.Item(0, 3).Value})
                       ' Mono's grid keeps this request but does not scroll to it (README).
                       Assert.Equal(f.DataGridView1.Rows.Count - 1, f.DataGridView1.FirstDisplayedScrollingRowIndex)
                       AssertPinkOnBlankCalls(f)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Time_zone_buttons_rebuild_the_grid_and_a_click_flips_a_row()
        OnUiThread(Sub()
                       Dim f = Grid()
                       ' The grid shows the end time: the first row ends at 23:31 UTC, marked U.
                       Assert.Equal("2024/01/15 23:31U", DateTimeOf(f, 0))
                       f.RadioButton2.Checked = True
                       ' JST adds nine hours, so 23:31 U on 01/15 becomes 08:31 J on 01/16.
                       Assert.Equal({"2024/01/16 08:31J", "2024/01/16 08:41J"}, {DateTimeOf(f, 0), DateTimeOf(f, 1)})
                       AssertPinkOnBlankCalls(f)
                       f.RadioButton3.Checked = True
                       ' With RadioButton3 the K1ABC row stays in UTC and the JA1ABC row shows
                       ' JST.
                       Assert.Equal({"2024/01/15 23:31U", "2024/01/16 08:41J"}, {DateTimeOf(f, 0), DateTimeOf(f, 1)})
                       AssertPinkOnBlankCalls(f)
                       ' OnCellContentClick is protected, so reflection raises the event as a real
                       ' click would.
                       Dim click = GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                       ' The current cell is moved to the clicked cell before the event is raised.
                       f.DataGridView1.CurrentCell = f.DataGridView1.Item(2, 0)
                       click.Invoke(f.DataGridView1, {New DataGridViewCellEventArgs(2, 0)})
                       ' One click switches the row to JST, and a second click switches it back.
                       Assert.Equal("2024/01/16 08:31J", DateTimeOf(f, 0))
                       click.Invoke(f.DataGridView1, {New DataGridViewCellEventArgs(2, 0)})
                       Assert.Equal("2024/01/15 23:31U", DateTimeOf(f, 0))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Freq_checkbox_cuts_to_three_decimals_and_is_saved_at_once()
        OnUiThread(Sub()
                       Dim f = Grid()
                       Assert.Equal("   7.074512 ", f.DataGridView1.Item(4, 0).Value)
                       ' The log on disk changes before the box is ticked, so the rebuild reads a
                       ' file that differs from the one first shown.
                       File.AppendAllLines(Path.Combine(Folder, "in", "WSJT-X", "wsjtx.log"), {Rows(2)})
                       f.CheckBox1.Checked = True
                       ' 7.074512 is cut, not rounded; rounding would give 7.075.
                       Assert.Equal("   7.074 ", f.DataGridView1.Item(4, 0).Value)
                       ' The ini already holds the new value while the window is still open.
                       Assert.Equal("freq_disp=yes", Setting("freq_disp"))
                       AssertPinkOnBlankCalls(f)
                   End Sub)
    End Sub

    ''' <summary>Whether the call sign cell of the row is painted yellow on the screen.</summary>
    Private Shared Function PaintedYellow(f As Form4, row As Integer) As Boolean
        ' Lets pending paint messages run before the screen is sampled.
        Application.DoEvents()
        Dim cell = f.DataGridView1.RectangleToScreen(f.DataGridView1.GetCellDisplayRectangle(3, row, False))
        Using shot As New Bitmap(1, 1)
            Using g = Graphics.FromImage(shot)
                ' Copies one screen pixel, 4 pixels inside the cell's right edge at mid-height,
                ' into a 1 by 1 bitmap.
                g.CopyFromScreen(cell.Right - 4, cell.Top + cell.Height \ 2, 0, 0, shot.Size)
            End Using
            ' ARGB values are compared because Color equality also compares names.
            Return shot.GetPixel(0, 0).ToArgb() = Color.Yellow.ToArgb()
        End Using
    End Function

    <Fact>
    Public Sub Search_finds_each_match_in_turn_and_clear_empties_the_box()
        OnUiThread(Sub()
                       Dim f = Grid()
                       f.Refresh()
                       f.TextBox1.Text = "K1ABC"
                       f.Button1.PerformClick()
                       ' K1ABC is in grid rows 0 and 3, so the first hit reads 1 / 2.
                       Assert.Equal("1 / 2", f.Label3.Text)
                       Assert.True(PaintedYellow(f, 0))
                       f.Button3.PerformClick()
                       Assert.Equal({"2 / 2", "最終まで検索完了"}, {f.Label3.Text, f.Button3.Text})
                       ' The highlight moves to the second match and leaves the first.
                       Assert.Equal({False, True}, {PaintedYellow(f, 0), PaintedYellow(f, 3)})
                       Assert.False(f.Button3.Enabled)
                       f.TextBox1.Text = "JA1ABC"
                       ' OnKeyPress is protected; pressing Enter in the box starts a new search,
                       ' as Button1 does.
                       GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                           Invoke(f.TextBox1, {New KeyPressEventArgs(ChrW(Keys.Enter))})
                       Assert.Equal("1 / 1", f.Label3.Text)
                       Assert.True(PaintedYellow(f, 1))
                       f.Button2.PerformClick()
                       Assert.Equal("", f.TextBox1.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Save_writes_the_grid_as_a_Shift_JIS_CSV()
        OnUiThread(Sub()
                       Dim f = Grid()
                       f.SaveToolStripMenuItem.PerformClick()
                       Assert.EndsWith("保存完了しました。", f.Text)
                   End Sub)
        ' Read after the UI work has finished, using Shift_JIS decoding.
        Dim saved = File.ReadAllLines(Path.Combine(Folder, "wsjtx_log.csv"), Text.Encoding.GetEncoding("shift_jis"))
        Assert.Equal(4, saved.Length)
        ' Grid text is written as shown, including the padded number, the U suffix and the spaces
        ' around the frequency.
        Assert.Equal("   1,2024/01/15,23:31U,K1ABC,   7.074512 ,FT8,-05,-08", saved(0))
    End Sub

    <Fact>
    Public Sub Help_and_Back_save_widths_settings_and_position()
        Dim help As String = Nothing
        OnUiThread(Sub()
                       Dim f = Grid()
                       ' The help MessageBox is modal, so it is answered from the timer, or
                       ' PerformClick would never return.
                       Answer(Sub(box)
                                  help = MessageOf(box)
                                  box.Close()
                              End Sub)
                       f.HelpToolStripMenuItem.PerformClick()
                       f.DataGridView1.Columns(0).Width = 60
                       f.BackToolStripMenuItem.PerformClick()
                       Assert.False(f.Visible)
                   End Sub)
        Assert.Contains("wsjtx_log.csv", help)
        ' Only the first width was changed, to 60; the others are the widths the grid already had.
        Assert.Equal("DataGridView1_cell_width=60,75,50,100,80,40,35,35", Setting("DataGridView1_cell_width"))
        ' The key is still written with an empty value when no time zone was saved.
        Assert.Equal("time_utc_jst=", Setting("time_utc_jst"))
        Assert.True(File.Exists(Path.Combine(Folder, "wsjtx_log_to_adi_Form4_posi.ini")))
    End Sub
End Class
