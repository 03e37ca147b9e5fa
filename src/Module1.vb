' Holds the program-wide state that the forms share as public module fields, including log and
' ADIF field values, file paths, file numbers and saved window positions, plus a few helpers. The
' helpers pass data through those fields rather than through parameters. check_JA_DX_sub reads
' calls_chk and sets ja_dx_chk, and UTC_to_JST_sub and JST_to_UTC_sub each read one date and time
' pair and overwrite the other. GetFileRow leaves its line count in fp_lngCount as well as
' returning it. A caller therefore sets the input fields before each call and reads the outputs
' right after, before another routine reuses them.
Imports System.IO
Imports System.Environment

Module Module1

    Public today_, tx_pwr_log, comment_log, name_log, tx_pwr_adi, comment_adi, name_adi, adif_tmp4 As String
    Public out_rec As Integer
    Public BackUp_file, BackUp_file2, ttmp1, ttmp2 As String
    Public DX_Call_Enpty_log_name As String
    Public check_callsign_empty_flag As Integer

    Public DX_Call_Enpty_rec, koumokusu_fusoku_rec, koumokusu_oosugi_rec, koumokusu_flag As Integer

    Public yyyymmdd_on_log As String
    Public hhmm_on_log As String
    Public yyyymmdd_off_log As String
    Public hhmm_off_log As String
    Public his_call_log As String
    Public his_gl_log As String
    Public freq_log As String
    Public freq_log_ As String
    Public mode_log As String
    Public sent_log As String
    Public rcvd_log As String
    Public power_log As String
    Public comments_log As String
    Public his_name_log As String
    Public my_call_log As String
    Public my_gl_log As String

    Public his_call_adi As String
    Public his_gl_adi As String
    Public mode_adi As String
    Public sent_adi As String
    Public rcvd_adi As String
    Public yyyymmdd_on_adi As String
    Public yyyymmdd_on_adi_ As String
    Public hhmm_on_adi As String
    Public yyyymmdd_off_adi As String
    Public yyyymmdd_off_adi_ As String
    Public hhmm_off_adi As String
    Public band_adi As String
    Public freq_adi As String
    Public power_adi As String
    Public comments_adi As String
    Public his_name_adi As String
    Public my_call_adi As String
    Public my_gl_adi As String
    Public my_gl_L4_adi As String
    Public my_gl_R2_adi As String

    Public his_call_adi_ As String
    Public his_gl_adi_ As String
    Public mode_adi_ As String
    Public sent_adi_ As String
    Public rcvd_adi_ As String
    Public hhmm_on_adi_ As String
    Public hhmm_off_adi_ As String
    Public band_adi_ As String
    Public freq_adi_ As String
    Public my_call_adi_ As String
    Public my_gl_adi_ As String

    Public band_c As String
    Public band As String
    Public freq_c As String
    Public freq_ As String

    Public DataGridView1_cell_width As String
    Public DataGridView1_cell_width_initial As String = "50,75,50,100,80,40,35,35"
    Public DataGridView1_last_qso_data As String
    Public out_name_Folder As String

    Public jtdx_log_path As String
    Public wsjtx_log_path As String
    Public js8call_log_path As String
    Public free_log_path As String
    Public use_log_path As String

    Public last_qso_data_csv As String

    Public time_utc_jst As String

    Public hhmm_c As String ' 現在時刻　文字列
    Public ymd_utc, hhmm_utc As String
    Public ymd_jst, hhmm_jst As String
    Public freq_disp As String
    Public ymd_thw As String ' 閏秒補正後　時刻　文字列
    Public hhmm_thw As String ' 閏秒補正後　時刻　文字列
    Public ymd_thw_utc, hhmm_thw_utc As String ' 閏秒補正後　時刻　文字列　utc
    Public ymd_thw_jst, hhmm_thw_jst As String ' 閏秒補正後　時刻　文字列　jst

    Public hhmm_adi As String ' ADI

    Public search_callsign As String
    Public buf4 As String
    Public call_adi, call_l, call_r As String

    Public ini_write_flag, fp_lngCount, wsjtx_rec, jtdx_rec, js8call_rec, free_rec, in_rec As Integer

    Public get_ver As String
    Public in_name As String
    Public in_name_mae As String
    Public out_name As String

    Public LocalApplicationData_path As String
    ''' <summary>
    ''' Ends in a backslash, so every file name in these files is appended directly and resolves in
    ''' the program's own folder.
    ''' </summary>
    Public strPath As String = System.Windows.Forms.Application.StartupPath & "\"
    Public fileName, fileName1, fileName2, fileName3, fileName4, fileName5, fileName10 As String
    ''' <summary>
    ''' Computed once when the module initializes; adding a different fixed offset to the FreeFile
    ''' result gives each routine its own number, so the file opened on fileNo3 need not collide
    ''' with one opened on another number.
    ''' </summary>
    Public fileNo As Integer = FreeFile()
    Public fileNo1 As Integer = FreeFile() + 1
    Public fileNo2 As Integer = FreeFile() + 2
    Public fileNo3 As Integer = FreeFile() + 3
    Public fileNo4 As Integer = FreeFile() + 4
    Public fileNo5 As Integer = FreeFile() + 5
    Public fileNo10 As Integer = FreeFile() + 10
    Public fp, fp1, fp2, fp3, fp4, fp5 As Integer

    Public ver As String = "0.10"
    Public tmp, tmp1, tmp2, tmp3, tmp4, tmp5, buf, buf0, buf1, buf2, buf3 As String
    ''' <summary>
    ''' Window geometry is kept as text because the position files store 'Key=value' lines; callers
    ''' convert it with Val.
    ''' </summary>
    Public Form1_Top As String
    Public Form1_Left As String
    Public Form1_Height As String
    Public Form1_Width As String
    Public Form2_Top As String
    Public Form2_Left As String
    Public Form2_Height As String
    Public Form2_Width As String
    Public Form3_Top As String
    Public Form3_Left As String
    Public Form3_Height As String
    Public Form3_Width As String

    Public Form4_Top As String
    Public Form4_Left As String
    Public Form4_Height As String
    Public Form4_Width As String

    Public Form5_Top As String
    Public Form5_Left As String
    Public Form5_Height As String
    Public Form5_Width As String

    Public Form6_Top As String
    Public Form6_Left As String
    Public Form6_Height As String
    Public Form6_Width As String

    Public Form7_Top As String
    Public Form7_Left As String
    Public Form7_Height As String
    Public Form7_Width As String

    ''' <summary>
    ''' Declared without a type, so it is an Object holding the Boolean result of each Like test.
    ''' </summary>
    Public MyCheck
    Public MyCheck_fp As Integer
    Public calls_chk As String
    Public ja_dx_chk As String

    ''' <summary>
    ''' Classifies calls_chk by prefix and leaves 'ja' or 'dx' in ja_dx_chk; MyCheck_fp counts how
    ''' many of the three patterns match, and any single match is enough for 'ja'.
    ''' </summary>
    Sub check_JA_DX_sub()

        MyCheck_fp = 0

        ' In Like, # is one digit and * any tail: '7K1XYZ' matches here, 'JA1ABC' matches the
        ' J[A-S] test below, while 'K1ABC' or 'JT1AA' match none and give 'dx'.
        MyCheck = calls_chk Like "7[J-N]#*"
        If MyCheck = True Then
            MyCheck_fp = MyCheck_fp + 1
        End If

        MyCheck = calls_chk Like "8[J-N]#*"
        If MyCheck = True Then
            MyCheck_fp = MyCheck_fp + 1
        End If

        MyCheck = calls_chk Like "J[A-S]#*"
        If MyCheck = True Then
            MyCheck_fp = MyCheck_fp + 1
        End If

        If MyCheck_fp > 0 Then
            ja_dx_chk = "ja"
        Else
            ja_dx_chk = "dx"
        End If

    End Sub

    ''' <summary>
    ''' Reads ymd_utc and hhmm_utc and writes the time nine hours later into ymd_jst and hhmm_jst.
    ''' </summary>
    Sub UTC_to_JST_sub()

        Dim dt As DateTime
        Dim dt1, dt2 As DateTimeOffset

        ' DateTime.Parse uses the current culture and throws if the two strings do not form a
        ' valid date and time, for example when either is empty.
        dt = DateTime.Parse(ymd_utc & " " & hhmm_utc & ":00") ' DateTime

        ' Tagging the value as UTC-9 and converting it to universal time adds nine hours: '22:30'
        ' gives '07:30', with ymd_jst moved to the next day.
        dt1 = New DateTimeOffset(dt, New System.TimeSpan(-9, 0, 0)) ' DateTimeOffset　（ＵＴＣ そのもの）
        dt2 = dt1.ToUniversalTime() ' DateTimeOffset　（ＵＴＣ そのもの）

        ymd_jst = dt2.ToString("yyyy/MM/dd") ' 日付部分を短い形式 （暦年、2010/01/01）
        hhmm_jst = dt2.ToString("HH:mm") ' 時間の部分をロケール別の形式（UTC時刻時分秒、hh:mm形式）

    End Sub

    ''' <summary>
    ''' Reverse of UTC_to_JST_sub: reads ymd_jst and hhmm_jst and writes ymd_utc and hhmm_utc.
    ''' </summary>
    Sub JST_to_UTC_sub()

        Dim dt As DateTime
        Dim dt1, dt2 As DateTimeOffset

        dt = DateTime.Parse(ymd_jst & " " & hhmm_jst & ":00") ' DateTime

        ' Tagging the value as UTC+9 and converting it subtracts nine hours: '07:30' gives
        ' '22:30', with ymd_utc moved to the previous day.
        dt1 = New DateTimeOffset(dt, New System.TimeSpan(9, 0, 0)) ' DateTimeOffset　（ＪＳＴ そのもの）
        dt2 = dt1.ToUniversalTime() ' DateTimeOffset　（ＪＳＴ→ＵＴＣ変換後）

        ' 変換例
        buf1 = dt2.ToString("d") ' 日付部分を短い形式 （前のと同じ）
        buf2 = dt2.ToString("t") ' 時間部分を短い形式 （jst 時分秒 hh:mm形式）
        buf3 = dt2.ToString("G") ' 日付と時間の情報をローカル時間に変換後の形式

        ' HH gives a 24-hour, zero-padded hour, so the result is '07:30' rather than '7:30'.
        ymd_utc = dt2.ToString("yyyy/MM/dd") ' 日付部分を短い形式 （暦年、2010/01/01）
        hhmm_utc = dt2.ToString("HH:mm") ' 時間の部分をロケール別の形式（UTC時刻時分秒、hh:mm形式）

    End Sub

    ''' <summary>
    ''' Counts the lines of the file at the given path, where this parameter hides the module's
    ''' strPath; an empty file gives 0, and a last line without a line break still counts.
    ''' </summary>
    Public Function GetFileRow(ByVal strPath As String) As Long

        Dim lngCount As Long = 0
        'ＣＳＶファイルの読み込み

        Using sr As New System.IO.StreamReader(strPath)
            ' Peek returns -1 at end of file, so the loop stops right after the last line is read.
            While sr.Peek() >= 0
                sr.ReadLine() ' 1行読み
                lngCount += 1
            End While
        End Using

        ' The count is also kept in fp_lngCount for code that reads the shared field.
        fp_lngCount = lngCount

        Return lngCount
    End Function
End Module
