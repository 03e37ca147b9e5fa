''' <summary>
''' Shows the file named by DX_Call_Enpty_log_name in TextBox1. The tests open this viewer on the
''' rows whose DX call is blank. Position and size come from wsjtx_log_to_adi_Form5_posi.ini in
''' strPath when that file exists, and are written back there on closing. The load step parses
''' key=value fields into the shared Form5_* strings, and the form then takes its bounds from them
''' through Val.
''' </summary>
Public Class Form5

    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If System.IO.File.Exists(strPath & "wsjtx_log_to_adi_Form5_posi.ini") = True Then
            Call load_posi_Form()
            Me.Top = Val(Form5_Top)
            Me.Left = Val(Form5_Left)
            ' Height is set before Width, and each takes its number from Val, so a missing value
            ' gives 0.
            Me.Height = Val(Form5_Height)
            Me.Width = Val(Form5_Width)
        End If

        ' The title is the file path with a leading space.
        Me.Text = " " & DX_Call_Enpty_log_name

        TextBox1.Clear()
        Dim objReader As New System.IO.StreamReader(DX_Call_Enpty_log_name, System.Text.Encoding.Default)
        TextBox1.Text = objReader.ReadToEnd
        objReader.Close()

        ' Leaves the caret at the end of the text, with a zero-length selection.
        TextBox1.Select(TextBox1.Text.Length, 0)

    End Sub

    Private Sub load_posi_Form()

        fileName3 = strPath & "wsjtx_log_to_adi_Form5_posi.ini"

        FileOpen(fileNo3, fileName3, OpenMode.Input)

        Do Until EOF(fileNo3)

            Input(fileNo3, tmp)

            ' The four checks are independent, so a field holding one key updates only that
            ' string. A field holding none changes nothing.
            If InStr(tmp, "Form5_Top=") > 0 Then
                Form5_Top = Replace(tmp, "Form5_Top=", "")
            End If

            If InStr(tmp, "Form5_Left=") > 0 Then
                Form5_Left = Replace(tmp, "Form5_Left=", "")
            End If

            If InStr(tmp, "Form5_Height=") > 0 Then
                Form5_Height = Replace(tmp, "Form5_Height=", "")
            End If

            If InStr(tmp, "Form5_Width=") > 0 Then
                Form5_Width = Replace(tmp, "Form5_Width=", "")
            End If

        Loop

        FileClose(fileNo3)

    End Sub

    Private Sub save_posi_Form()

        ' A minimized window reports an off-screen position and a tiny size, so the last saved
        ' position is kept.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Form5_Top = Me.Top.ToString
        Form5_Left = Me.Left.ToString
        Form5_Height = Me.Height.ToString
        Form5_Width = Me.Width.ToString

        fileName3 = strPath & "wsjtx_log_to_adi_Form5_posi.ini"

        ' The file is recreated on each save, with one line per key.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        PrintLine(fileNo3, "Form5_Top=" & Form5_Top)
        PrintLine(fileNo3, "Form5_Left=" & Form5_Left)
        PrintLine(fileNo3, "Form5_Height=" & Form5_Height)
        PrintLine(fileNo3, "Form5_Width=" & Form5_Width)

        FileClose(fileNo3)

    End Sub

    Private Sub Form5_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call save_posi_Form()

        ' Saving happens first, and the close is not cancelled afterwards.
        Me.Hide()

    End Sub

    Private Sub Form5_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        With Me.TextBox1
            ' The box follows the form: width minus 40, height minus 60.
            .Width = Me.Width - 40
            .Height = Me.Height - 60
        End With

    End Sub
End Class
