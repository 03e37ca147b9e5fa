' The rules that the jobs rest on.
Public Class RuleTests
    Inherits Harness

    <Theory>
    <InlineData("0.137000", "<band:5>2200m")>
    <InlineData("8.000000", "<band:3>40m")>
    <InlineData("10100.000", "<band:3>3cm")>
    <InlineData("9.000000", "<band:0>")>
    Public Sub Frequency_gives_the_band(freq As String, band As String)
        OnUiThread(Sub()
                       ' A single QSO row, varying only the frequency.
                       Dim f = StartWith(WriteLog("2024-01-15,13:00:00,2024-01-15,13:01:00,K1ABC,FN42," & freq & ",FT8,-05,-08,,,"))
                       f.Button1.PerformClick()
                   End Sub)
        Assert.Contains(" " & band & " <freq:", File.ReadAllLines(Path.Combine(Folder, "WSJT-X", "wsjtx_log.adi"))(1))
    End Sub

    <Fact>
    Public Sub UTC_and_JST_convert_across_midnight()
        ' The converters work on shared module strings: set the inputs, call, then read the
        ' outputs.
        ymd_utc = "2024/12/31"
        hhmm_utc = "23:30"
        ' 23:30 UTC plus nine hours passes midnight and the year end.
        UTC_to_JST_sub()
        Assert.Equal({"2025/01/01", "08:30"}, {ymd_jst, hhmm_jst})
        ymd_jst = "2025/01/01"
        hhmm_jst = "08:29"
        ' 08:29 JST minus nine hours goes back to 23:29 on the previous day.
        JST_to_UTC_sub()
        Assert.Equal({"2024/12/31", "23:29"}, {ymd_utc, hhmm_utc})
    End Sub

    <Theory>
    <InlineData("JA1ABC", "ja")>
    <InlineData("7K4XYZ", "ja")>
    <InlineData("8N3AA", "ja")>
    <InlineData("JT1AA", "dx")>
    Public Sub Call_sign_tells_JA_from_DX(calls As String, expected As String)
        ' The prefix check reads calls_chk and leaves "ja" or "dx" in ja_dx_chk. JA, 7K and 8N are
        ' Japanese here, while JT is not.
        calls_chk = calls
        check_JA_DX_sub()
        Assert.Equal(expected, ja_dx_chk)
    End Sub

    <Fact>
    Public Sub GetFileRow_counts_lines()
        Dim name = Path.Combine(Folder, "rows.txt")
        File.WriteAllText(name, "a" & vbCrLf & "b")
        Assert.Equal(2L, GetFileRow(name))
        File.WriteAllText(name, "a" & vbCrLf & "b" & vbCrLf)
        ' A trailing line break does not add a line.
        Assert.Equal(2L, GetFileRow(name))
        File.WriteAllText(name, "")
        Assert.Equal(0L, GetFileRow(name))
        ' After the empty file is counted, the shared counter reads 0.
        Assert.Equal(0, fp_lngCount)
    End Sub

    <Fact>
    Public Sub Backup_copies_the_log_by_its_program_folder()
        Directory.CreateDirectory(Path.Combine(Folder, "in", "JS8Call"))
        File.WriteAllText(Path.Combine(Folder, "in", "JS8Call", "js8call.log"), "log")
        File.WriteAllText(Path.Combine(Folder, "in", "JS8Call", "js8call_log.adi"), "adi")
        ' The path mixes separators, just as the program builds it.
        in_name = Folder & "/in\JS8Call\js8call.log"
        backup_sub()
        ' One subfolder under BackUp\JS8Call receives both the log and the ADIF file beside it.
        Dim stamped = Directory.GetDirectories(Path.Combine(Folder, "BackUp", "JS8Call")).Single()
        Assert.Equal("log", File.ReadAllText(Path.Combine(stamped, "js8call.log")))
        Assert.Equal("adi", File.ReadAllText(Path.Combine(stamped, "js8call_log.adi")))
        ' BackUp_file2 keeps the name of the ADIF file that was copied.
        Assert.Equal("js8call_log.adi", BackUp_file2)

        in_name = Folder & "/in/elsewhere.log"
        File.WriteAllText(in_name, "log")
        backup_sub()
        ' A log that is not in a known program folder creates no new backup folder.
        Assert.Single(Directory.GetDirectories(Path.Combine(Folder, "BackUp")))
    End Sub

    <Fact>
    Public Sub Settings_read_back_what_was_written()
        my_call_log = "JA1ZZZ"
        my_gl_L4_adi = "PM95"
        in_name = Folder & "\in\wsjtx.log"
        time_utc_jst = Nothing
        ' A Nothing zone value is written and then read back as an empty string.
        ini_write()
        my_call_log = "" : my_gl_L4_adi = "" : in_name = "" : time_utc_jst = "x"
        ini_read()
        ' get_ver is read from the ini and must equal the running version.
        Assert.Equal({"JA1ZZZ", "PM95", Folder & "\in\wsjtx.log", "", ver}, {my_call_log, my_gl_L4_adi, in_name, time_utc_jst, get_ver})
    End Sub
End Class
