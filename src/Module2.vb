''' <summary>
''' Backs up a radio logging program's log file, whose full path comes from the shared variable
''' in_name, into a backup folder named by the current minute. The folder segment of the path picks
''' the branch: WSJT-X, JTDX or JS8Call. Each branch copies the log, then copies the ADIF file that
''' sits beside it, whose name is the log's with "_log.adi" in place of ".log". The subs read and
''' write module-level state that is declared outside these subs: tmp to tmp5, today_, buf2, buf3,
''' BackUp_file and BackUp_file2. backup_sub writes under strPath\BackUp\&lt;program&gt;\, while
''' backup_sub_old writes under a BackUp folder inside the log's own directory.
''' </summary>
Module Module2

    Sub backup_sub()

        Dim file_name_out, file_name_out_, file_name_in, file_name_in_ As String
        Dim file_name_out2, file_name_out2_, file_name_in2, file_name_in2_ As String
        Dim file_name_out3, file_name_out3_, file_name_in3, file_name_in3_ As String

        tmp = CType(DateTime.Now, String)
        tmp1 = CType(Now.Year, String)
        ' Right("0" & n, 2) pads each part to two digits, so month 7 gives "07" and month 12 gives
        ' "12".
        tmp2 = Right("0" & Now.Month, 2)
        tmp3 = Right("0" & Now.Day, 2)
        tmp4 = Right("0" & Now.Hour, 2)
        tmp5 = Right("0" & Now.Minute, 2)

        ' The stamp has the form yyyyMMdd_HHmm. Every backup started in the same minute goes to
        ' the same folder.
        today_ = tmp1 & tmp2 & tmp3 & "_" & tmp4 & tmp5

        ' Only the first program folder found in the path is used. A path that contains none of
        ' the three folders copies nothing and leaves BackUp_file and BackUp_file2 as they were.
        If InStr(in_name, "\WSJT-X\") > 0 Then

            ' The companion ADIF file is copied only when it exists beside the log.
            If System.IO.File.Exists(in_name) Then
                '"C:\Users\<user>\AppData\Local\WSJT-X\wsjtx.log"
                file_name_in = in_name
                ' buf2 is the bare file name and buf3 is the rest of the path. Those two values
                ' stay in the shared variables after the sub returns.
                buf2 = System.IO.Path.GetFileName(in_name)
                buf3 = Replace(in_name, buf2, "")

                ' CreateDirectory also makes any missing parent folders. It does nothing if the
                ' folder already exists, so running again within the same minute is allowed.
                System.IO.Directory.CreateDirectory(strPath & "BackUp\WSJT-X\" & today_)
                file_name_out = strPath & "BackUp\WSJT-X\" & today_ & "\" & "wsjtx.log"
                ' The True argument lets the copy overwrite an earlier backup with the same stamp.
                System.IO.File.Copy(file_name_in, file_name_out, True)

                ' BackUp_file is set to the full path of the copied log. BackUp_file2, in
                ' contrast, holds only a bare ADIF file name.
                BackUp_file = file_name_out
                BackUp_file2 = "wsjtx_log.adi"

                file_name_in_ = in_name
                ' Replace changes every ".log" in the whole path. For example,
                ' ...\WSJT-X\wsjtx.log becomes ...\WSJT-X\wsjtx_log.adi.
                file_name_in_ = Replace(in_name, ".log", "_log.adi")
                file_name_out_ = strPath & "BackUp\WSJT-X\" & today_ & "\" & "wsjtx_log.adi"
                If System.IO.File.Exists(file_name_in_) Then
                    System.IO.File.Copy(file_name_in_, file_name_out_, True)
                End If
            End If

        ElseIf InStr(in_name, "\JTDX\") > 0 Then

            If System.IO.File.Exists(in_name) Then
                file_name_in2 = in_name
                buf2 = System.IO.Path.GetFileName(in_name)
                buf3 = Replace(in_name, buf2, "")

                System.IO.Directory.CreateDirectory(strPath & "BackUp\JTDX\\" & today_)
                ' The JTDX branch stores its copies under the same file names as WSJT-X. Only the
                ' program folder in the path is different.
                file_name_out2 = strPath & "BackUp\JTDX\" & today_ & "\" & "wsjtx.log"
                System.IO.File.Copy(file_name_in2, file_name_out2, True)

                BackUp_file = file_name_out2
                BackUp_file2 = "wsjtx_log.adi"

                file_name_in2_ = in_name
                file_name_in2_ = Replace(in_name, ".log", "_log.adi")
                file_name_out2_ = strPath & "BackUp\JTDX\" & today_ & "\" & "wsjtx_log.adi"
                If System.IO.File.Exists(file_name_in2_) Then
                    System.IO.File.Copy(file_name_in2_, file_name_out2_, True)
                End If
            End If

        ElseIf InStr(in_name, "\JS8Call\") > 0 Then

            If System.IO.File.Exists(in_name) Then
                file_name_in3 = in_name
                buf2 = System.IO.Path.GetFileName(in_name)
                buf3 = Replace(in_name, buf2, "")

                System.IO.Directory.CreateDirectory(strPath & "BackUp\JS8Call\\" & today_)
                ' JS8Call copies are named js8call.log and js8call_log.adi. BackUp_file2 below
                ' follows the same naming.
                file_name_out3 = strPath & "BackUp\JS8Call\" & today_ & "\" & "js8call.log"
                System.IO.File.Copy(file_name_in3, file_name_out3, True)

                BackUp_file = file_name_out3
                BackUp_file2 = "js8call_log.adi"

                file_name_in3_ = in_name
                file_name_in3_ = Replace(in_name, ".log", "_log.adi")
                file_name_out3_ = strPath & "BackUp\JS8Call\" & today_ & "\" & "js8call_log.adi"
                If System.IO.File.Exists(file_name_in3_) Then
                    System.IO.File.Copy(file_name_in3_, file_name_out3_, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same stamp and branch logic as backup_sub, but puts the BackUp folder inside the
    ''' log's own directory (buf3) instead of under strPath.
    ''' </summary>
    Sub backup_sub_old()

        Dim file_name_out, file_name_out_, file_name_in, file_name_in_ As String
        Dim file_name_out2, file_name_out2_, file_name_in2, file_name_in2_ As String
        Dim file_name_out3, file_name_out3_, file_name_in3, file_name_in3_ As String

        tmp = CType(DateTime.Now, String)
        tmp1 = CType(Now.Year, String)
        tmp2 = Right("0" & Now.Month, 2)
        tmp3 = Right("0" & Now.Day, 2)
        tmp4 = Right("0" & Now.Hour, 2)
        tmp5 = Right("0" & Now.Minute, 2)

        today_ = tmp1 & tmp2 & tmp3 & "_" & tmp4 & tmp5

        If InStr(in_name, "\WSJT-X\") > 0 Then

            If System.IO.File.Exists(in_name) Then
                '"C:\Users\<user>\AppData\Local\WSJT-X\wsjtx.log"
                file_name_in = in_name
                buf2 = System.IO.Path.GetFileName(in_name)
                buf3 = Replace(in_name, buf2, "")

                ' buf3 already ends with the folder separator, because only the file name was
                ' removed from in_name.
                System.IO.Directory.CreateDirectory(buf3 & "\BackUp\\" & today_)
                file_name_out = buf3 & "\BackUp\" & today_ & "\" & "wsjtx.log"
                System.IO.File.Copy(file_name_in, file_name_out, True)

                BackUp_file = file_name_out
                BackUp_file2 = "wsjtx_log.adi"

                file_name_in_ = in_name
                file_name_in_ = Replace(in_name, ".log", "_log.adi")
                file_name_out_ = buf3 & "\BackUp\" & today_ & "\" & "wsjtx_log.adi"
                ' Unlike backup_sub, this sub calls Copy on the ADIF path without first checking
                ' that the file exists.
                System.IO.File.Copy(file_name_in_, file_name_out_, True)
            End If

        ElseIf InStr(in_name, "\JTDX\") > 0 Then

            If System.IO.File.Exists(in_name) Then
                file_name_in2 = in_name
                buf2 = System.IO.Path.GetFileName(in_name)
                buf3 = Replace(in_name, buf2, "")

                System.IO.Directory.CreateDirectory(buf3 & "\BackUp\\" & today_)
                file_name_out2 = buf3 & "\BackUp\" & today_ & "\" & "wsjtx.log"
                System.IO.File.Copy(file_name_in2, file_name_out2, True)

                BackUp_file = file_name_out2
                ' As in backup_sub, the JTDX branch reports the WSJT-X ADIF name.
                BackUp_file2 = "wsjtx_log.adi"

                file_name_in2_ = in_name
                file_name_in2_ = Replace(in_name, ".log", "_log.adi")
                file_name_out2_ = buf3 & "\BackUp\" & today_ & "\" & "wsjtx_log.adi"
                System.IO.File.Copy(file_name_in2_, file_name_out2_, True)
            End If

        ElseIf InStr(in_name, "\JS8Call\") > 0 Then

            If System.IO.File.Exists(in_name) Then
                file_name_in3 = in_name
                buf2 = System.IO.Path.GetFileName(in_name)
                buf3 = Replace(in_name, buf2, "")

                System.IO.Directory.CreateDirectory(buf3 & "\BackUp\\" & today_)
                ' JS8Call copies land beside the original log's folder under BackUp\<stamp>, with
                ' the same overwrite behaviour as above.
                file_name_out3 = buf3 & "\BackUp\" & today_ & "\" & "js8call.log"
                System.IO.File.Copy(file_name_in3, file_name_out3, True)

                BackUp_file = file_name_out3
                BackUp_file2 = "js8call_log.adi"

                file_name_in3_ = in_name
                file_name_in3_ = Replace(in_name, ".log", "_log.adi")
                file_name_out3_ = buf3 & "\BackUp\" & today_ & "\" & "js8call_log.adi"
                System.IO.File.Copy(file_name_in3_, file_name_out3_, True)
            End If
        End If
    End Sub
End Module
