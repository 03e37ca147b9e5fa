' Shows the text of Koumoku_oosugi.csv from the program folder in TextBox1 and keeps the window's
' position and size between runs. On load, load_posi_Form reads the four Form7_* values from a
' per-form position file into the shared module fields. When the form closes, save_posi_Form
' writes the current geometry back to that file, and TextBox1 is resized to follow the form.
Imports System.IO

Public Class Form7

    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Without the position file the designer's placement is used; a value missing from the
        ' file is an empty string, which Val turns into 0.
        If System.IO.File.Exists(strPath & "wsjtx_log_to_adi_Form7_posi.ini") = True Then
            Call load_posi_Form()
            Me.Top = Val(Form7_Top)
            Me.Left = Val(Form7_Left)
            Me.Height = Val(Form7_Height)
            Me.Width = Val(Form7_Width)
        End If

        Me.Text = " " & strPath & "Koumoku_oosugi.csv"

        TextBox1.Clear()
        ' The CSV must exist beside the executable or the StreamReader constructor throws;
        ' Encoding.Default decodes it with the platform's default encoding.
        Dim objReader As New System.IO.StreamReader(strPath & "Koumoku_oosugi.csv", System.Text.Encoding.Default)
        TextBox1.Text = objReader.ReadToEnd
        objReader.Close()

        ' Places the caret after the last character with nothing selected.
        TextBox1.Select(TextBox1.Text.Length, 0)

    End Sub

    Private Sub load_posi_Form()

        fileName3 = strPath & "wsjtx_log_to_adi_Form7_posi.ini"

        FileOpen(fileNo3, fileName3, OpenMode.Input)

        Do Until EOF(fileNo3)

            ' Input reads one comma-delimited field, so each 'Key=value' line arrives as one field
            ' as long as the value holds no comma; the key prefix is then stripped with Replace.
            Input(fileNo3, tmp)

            If InStr(tmp, "Form7_Top=") > 0 Then
                Form7_Top = Replace(tmp, "Form7_Top=", "")
            End If

            If InStr(tmp, "Form7_Left=") > 0 Then
                Form7_Left = Replace(tmp, "Form7_Left=", "")
            End If

            If InStr(tmp, "Form7_Height=") > 0 Then
                Form7_Height = Replace(tmp, "Form7_Height=", "")
            End If

            If InStr(tmp, "Form7_Width=") > 0 Then
                Form7_Width = Replace(tmp, "Form7_Width=", "")
            End If

        Loop

        FileClose(fileNo3)

    End Sub

    Private Sub save_posi_Form()

        ' A minimized window reports an off-screen position and a tiny size, so the last saved
        ' position is kept.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Form7_Top = Me.Top.ToString
        Form7_Left = Me.Left.ToString
        Form7_Height = Me.Height.ToString
        Form7_Width = Me.Width.ToString

        fileName3 = strPath & "wsjtx_log_to_adi_Form7_posi.ini"

        ' Output mode truncates the file, so all four lines are rewritten on every save.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        PrintLine(fileNo3, "Form7_Top=" & Form7_Top)
        PrintLine(fileNo3, "Form7_Left=" & Form7_Left)
        PrintLine(fileNo3, "Form7_Height=" & Form7_Height)
        PrintLine(fileNo3, "Form7_Width=" & Form7_Width)

        FileClose(fileNo3)

    End Sub

    Private Sub Form7_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call save_posi_Form()

        Me.Hide()

    End Sub

    Private Sub Form7_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        With Me.TextBox1
            ' Leaves a margin for the border and title bar: a 600 by 400 form gives a 560 by 340
            ' text box.
            .Width = Me.Width - 40
            .Height = Me.Height - 60
        End With

    End Sub
End Class
