' Reads and writes the program's settings in wsjtx_log_to_adi.ini beside the executable through
' the Win32 private-profile functions. GetIni and PutIni wrap the two API calls. ini_read and
' ini_write move the same set of keys in the Config section between that file and the shared
' module fields.
Imports System.Runtime.InteropServices
Module ini
    ''' <summary>
    ''' The A aliases take ANSI strings, so values are converted with the system code page on the
    ''' way in and out.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias _
      "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As _
      String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    Public Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias _
       "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As _
        String, ByVal lpDefault As String, ByVal lpReturnedString As String,
        ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Function GetIni(ByVal ApName As String, ByVal KeyName As String, ByVal _
     Defaults As String, ByVal Filename As String) As String
        ' The API copies the value into this 255-character buffer and ends it with a null
        ' character; longer values are cut to fit.
        Dim buf As String = Space(255)
        GetPrivateProfileString(ApName, KeyName, Defaults, buf, Len(buf), Filename)
        ' Keeps only the text before the first null, so 'PM95' followed by Chr(0) and padding
        ' spaces gives 'PM95'.
        Return Left(buf, InStr(buf, Chr(0)) - 1)

    End Function


    ''' <summary>
    ''' Passing a null lpString would make WritePrivateProfileString delete the key instead of
    ''' writing it.
    ''' </summary>
    Sub PutIni(ByVal ApName As String, ByVal KeyName As String, ByVal Param As _
       String, ByVal Filename As String)

        ' A setting that was never set is written as an empty value.
        WritePrivateProfileString(ApName, KeyName, If(Param, ""), Filename)

    End Sub


    Sub ini_write()

        PutIni("Config", "ver", ver, strPath & "wsjtx_log_to_adi.ini")
        PutIni("Config", "my_call_log", my_call_log, strPath & "wsjtx_log_to_adi.ini")
        PutIni("Config", "my_gl_L4_adi", my_gl_L4_adi, strPath & "wsjtx_log_to_adi.ini")
        PutIni("Config", "my_gl_R2_adi", my_gl_R2_adi, strPath & "wsjtx_log_to_adi.ini")

        PutIni("Config", "time_utc_jst", time_utc_jst, strPath & "wsjtx_log_to_adi.ini")
        PutIni("Config", "DataGridView1_cell_width", DataGridView1_cell_width, strPath & "wsjtx_log_to_adi.ini")
        PutIni("Config", "freq_disp", freq_disp, strPath & "wsjtx_log_to_adi.ini")

        PutIni("Config", "in_name", in_name, strPath & "wsjtx_log_to_adi.ini")
        PutIni("Config", "in_name_mae", in_name_mae, strPath & "wsjtx_log_to_adi.ini")

    End Sub


    ''' <summary>
    ''' Every default is empty, so a missing file or key leaves an empty string in the matching
    ''' field.
    ''' </summary>
    Sub ini_read()

        ' The stored version goes into get_ver rather than ver, so the running program's version
        ' stays unchanged and can be compared with it.
        get_ver = GetIni("Config", "ver", "", strPath & "wsjtx_log_to_adi.ini")
        my_call_log = GetIni("Config", "my_call_log", "", strPath & "wsjtx_log_to_adi.ini")
        my_gl_L4_adi = GetIni("Config", "my_gl_L4_adi", "", strPath & "wsjtx_log_to_adi.ini")
        my_gl_R2_adi = GetIni("Config", "my_gl_R2_adi", "", strPath & "wsjtx_log_to_adi.ini")

        time_utc_jst = GetIni("Config", "time_utc_jst", "", strPath & "wsjtx_log_to_adi.ini")
        DataGridView1_cell_width = GetIni("Config", "DataGridView1_cell_width", "", strPath & "wsjtx_log_to_adi.ini")
        freq_disp = GetIni("Config", "freq_disp", "", strPath & "wsjtx_log_to_adi.ini")

        in_name = GetIni("Config", "in_name", "", strPath & "wsjtx_log_to_adi.ini")
        in_name_mae = GetIni("Config", "in_name_mae", "", strPath & "wsjtx_log_to_adi.ini")

    End Sub


End Module
