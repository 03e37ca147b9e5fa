''' <summary>
''' Shows the text file named by in_name in TextBox1 and keeps the window's place between runs in
''' wsjtx_log_to_adi_Form2_posi.ini under strPath. On load, any saved ini is parsed into the shared
''' Form2_* strings before they are applied to the form. On closing, the current bounds are written
''' back as key=value lines that the loader reads. Reads and writes go through the shared fileNo3
''' and fileName3.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If System.IO.File.Exists(strPath & "wsjtx_log_to_adi_Form2_posi.ini") = True Then
            Call load_posi_Form()
            ' Val turns the stored text into a number: "120" gives 120, and text with no leading
            ' digits gives 0.
            Me.Top = Val(Form2_Top)
            Me.Left = Val(Form2_Left)
            Me.Height = Val(Form2_Height)
            Me.Width = Val(Form2_Width)
        End If

        Me.Text = " " & in_name

        TextBox1.Clear()
        Dim objReader As New System.IO.StreamReader(in_name, System.Text.Encoding.Default)
        TextBox1.Text = objReader.ReadToEnd
        objReader.Close()

        ' Puts the caret after the last character, with nothing selected.
        TextBox1.Select(TextBox1.Text.Length, 0)

    End Sub

    Private Sub load_posi_Form()

        fileName3 = strPath & "wsjtx_log_to_adi_Form2_posi.ini"

        FileOpen(fileNo3, fileName3, OpenMode.Input)

        Do Until EOF(fileNo3)

            ' InStr only needs the key somewhere in the field, and Replace strips it to leave the
            ' value, so "Form2_Top=120" sets Form2_Top to "120". A key absent from the file leaves
            ' its string as it was.
            Input(fileNo3, tmp)

            If InStr(tmp, "Form2_Top=") > 0 Then
                Form2_Top = Replace(tmp, "Form2_Top=", "")
            End If

            If InStr(tmp, "Form2_Left=") > 0 Then
                Form2_Left = Replace(tmp, "Form2_Left=", "")
            End If

            If InStr(tmp, "Form2_Height=") > 0 Then
                Form2_Height = Replace(tmp, "Form2_Height=", "")
            End If

            If InStr(tmp, "Form2_Width=") > 0 Then
                Form2_Width = Replace(tmp, "Form2_Width=", "")
            End If

        Loop

        FileClose(fileNo3)

    End Sub

    Private Sub save_posi_Form()

        ' A minimized window reports an off-screen position and a tiny size, so the last saved
        ' position is kept.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Form2_Top = Me.Top.ToString
        Form2_Left = Me.Left.ToString
        Form2_Height = Me.Height.ToString
        Form2_Width = Me.Width.ToString

        fileName3 = strPath & "wsjtx_log_to_adi_Form2_posi.ini"

        ' Output mode creates or empties the file, so all four keys are rewritten on every save.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        PrintLine(fileNo3, "Form2_Top=" & Form2_Top)
        PrintLine(fileNo3, "Form2_Left=" & Form2_Left)
        PrintLine(fileNo3, "Form2_Height=" & Form2_Height)
        PrintLine(fileNo3, "Form2_Width=" & Form2_Width)

        FileClose(fileNo3)

    End Sub

    Private Sub Form2_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call save_posi_Form()

        ' e.Cancel is left unset, so the close still goes ahead after the save.
        Me.Hide()

    End Sub

    Private Sub Form2_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        With Me.TextBox1
            ' Keeps fixed margins: a 600 by 400 form gives a 560 by 340 box.
            .Width = Me.Width - 40
            .Height = Me.Height - 60
        End With

    End Sub
End Class
