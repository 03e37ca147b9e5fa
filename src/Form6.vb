''' <summary>
''' Shows Koumoku_fusoku.csv from strPath in TextBox1. The tests fill that file with log rows that
''' have too few fields. Window bounds are restored from wsjtx_log_to_adi_Form6_posi.ini when it
''' exists and saved there on closing. Reading happens before any bound is applied, because the
''' loader fills the shared Form6_* strings that the load handler then converts with Val. File
''' access goes through the shared fileNo3 and fileName3.
''' </summary>
Public Class Form6

    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If System.IO.File.Exists(strPath & "wsjtx_log_to_adi_Form6_posi.ini") = True Then
            Call load_posi_Form()
            Me.Top = Val(Form6_Top)
            Me.Left = Val(Form6_Left)
            Me.Height = Val(Form6_Height)
            Me.Width = Val(Form6_Width)
        End If

        ' The name is built from strPath each time rather than taken from a shared variable.
        Me.Text = " " & strPath & "Koumoku_fusoku.csv"

        TextBox1.Clear()
        ' Reads with the system's default code page and takes the whole file as one string.
        Dim objReader As New System.IO.StreamReader(strPath & "Koumoku_fusoku.csv", System.Text.Encoding.Default)
        TextBox1.Text = objReader.ReadToEnd
        objReader.Close()

        ' Moves the caret past the last character.
        TextBox1.Select(TextBox1.Text.Length, 0)

    End Sub

    Private Sub load_posi_Form()

        fileName3 = strPath & "wsjtx_log_to_adi_Form6_posi.ini"

        FileOpen(fileNo3, fileName3, OpenMode.Input)

        Do Until EOF(fileNo3)

            Input(fileNo3, tmp)

            ' "Form6_Width=700" becomes "700" once Replace removes the key. Fields that hold no
            ' key are skipped.
            If InStr(tmp, "Form6_Top=") > 0 Then
                Form6_Top = Replace(tmp, "Form6_Top=", "")
            End If

            If InStr(tmp, "Form6_Left=") > 0 Then
                Form6_Left = Replace(tmp, "Form6_Left=", "")
            End If

            If InStr(tmp, "Form6_Height=") > 0 Then
                Form6_Height = Replace(tmp, "Form6_Height=", "")
            End If

            If InStr(tmp, "Form6_Width=") > 0 Then
                Form6_Width = Replace(tmp, "Form6_Width=", "")
            End If

        Loop

        FileClose(fileNo3)

    End Sub

    Private Sub save_posi_Form()

        ' A minimized window reports an off-screen position and a tiny size, so the last saved
        ' position is kept.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Form6_Top = Me.Top.ToString
        Form6_Left = Me.Left.ToString
        Form6_Height = Me.Height.ToString
        Form6_Width = Me.Width.ToString

        fileName3 = strPath & "wsjtx_log_to_adi_Form6_posi.ini"

        ' Output mode truncates the file, so only the four current lines remain.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        PrintLine(fileNo3, "Form6_Top=" & Form6_Top)
        PrintLine(fileNo3, "Form6_Left=" & Form6_Left)
        PrintLine(fileNo3, "Form6_Height=" & Form6_Height)
        PrintLine(fileNo3, "Form6_Width=" & Form6_Width)

        FileClose(fileNo3)

    End Sub

    Private Sub Form6_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Call save_posi_Form()

        ' Hide runs after the save, and the close still proceeds.
        Me.Hide()

    End Sub

    Private Sub Form6_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        With Me.TextBox1
            ' A 700 by 500 form gives a 660 by 440 text box.
            .Width = Me.Width - 40
            .Height = Me.Height - 60
        End With

    End Sub
End Class
