''' <summary>
''' Shows the file named by out_name read-only in TextBox1 and restores its own window bounds from
''' wsjtx_log_to_adi_Form3_posi.ini in strPath. Load applies the stored bounds only when that ini
''' exists, then fills the box. Closing saves the bounds unless the window is minimized. The ini is
''' read and written through the shared fileNo3 number, and the shared Form3_* strings carry the
''' values between the two steps.
''' </summary>
Public Class Form3

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If System.IO.File.Exists(strPath & "wsjtx_log_to_adi_Form3_posi.ini") = True Then
            Call load_posi_Form()
            ' Val gives 0 for an empty or non-numeric string, so a damaged entry places the window
            ' at 0.
            Me.Top = Val(Form3_Top)
            Me.Left = Val(Form3_Left)
            Me.Height = Val(Form3_Height)
            Me.Width = Val(Form3_Width)
        End If

        Me.Text = " " & out_name

        TextBox1.Clear()
        ' Encoding.Default decodes with the system's code page, and ReadToEnd loads the whole file
        ' at once.
        Dim objReader As New System.IO.StreamReader(out_name, System.Text.Encoding.Default)
        TextBox1.Text = objReader.ReadToEnd
        objReader.Close()

        TextBox1.Select(TextBox1.Text.Length, 0)

    End Sub

    Private Sub load_posi_Form()

        fileName3 = strPath & "wsjtx_log_to_adi_Form3_posi.ini"

        FileOpen(fileNo3, fileName3, OpenMode.Input)

        Do Until EOF(fileNo3)

            ' Input reads one comma-delimited field, so a line such as "Form3_Left=80" arrives
            ' whole. The key is then removed, leaving "80".
            Input(fileNo3, tmp)

            If InStr(tmp, "Form3_Top=") > 0 Then
                Form3_Top = Replace(tmp, "Form3_Top=", "")
            End If

            If InStr(tmp, "Form3_Left=") > 0 Then
                Form3_Left = Replace(tmp, "Form3_Left=", "")
            End If

            If InStr(tmp, "Form3_Height=") > 0 Then
                Form3_Height = Replace(tmp, "Form3_Height=", "")
            End If

            If InStr(tmp, "Form3_Width=") > 0 Then
                Form3_Width = Replace(tmp, "Form3_Width=", "")
            End If

        Loop

        FileClose(fileNo3)

    End Sub

    Private Sub save_posi_Form()

        ' A minimized window reports an off-screen position and a tiny size, so the last saved
        ' position is kept.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Form3_Top = Me.Top.ToString
        Form3_Left = Me.Left.ToString
        Form3_Height = Me.Height.ToString
        Form3_Width = Me.Width.ToString

        fileName3 = strPath & "wsjtx_log_to_adi_Form3_posi.ini"

        ' Opening for output empties any earlier file first.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        PrintLine(fileNo3, "Form3_Top=" & Form3_Top)
        PrintLine(fileNo3, "Form3_Left=" & Form3_Left)
        PrintLine(fileNo3, "Form3_Height=" & Form3_Height)
        PrintLine(fileNo3, "Form3_Width=" & Form3_Width)

        FileClose(fileNo3)

    End Sub

    Private Sub Form3_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call save_posi_Form()

        ' The closing is not cancelled here, so the form still closes.
        Me.Hide()

    End Sub

    Private Sub Form3_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        With Me.TextBox1
            ' A 500 by 300 form gives a 460 by 240 text box.
            .Width = Me.Width - 40
            .Height = Me.Height - 60
        End With

    End Sub
End Class
