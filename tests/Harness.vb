' Runs the program's forms for the tests on one thread, as the program runs them: each test's
' windows are gone when it ends, and modal dialogs are answered from a timer on that thread. Each
' test starts as a first start would, with its own empty program folder in strPath.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class Harness

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Protected Sub New()
        Directory.CreateDirectory(Folder)
        strPath = Folder & "\"
        in_name = Nothing
        ini_write_flag = 0
        time_utc_jst = Nothing
        freq_disp = Nothing
        DataGridView1_cell_width = Nothing
    End Sub

    Private Shared ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private Shared ReadOnly Timers As New List(Of Timer)
    Private Shared ReadOnly Ui As Threading.Thread = StartUi()

    Private Shared Function StartUi() As Threading.Thread
        Dim t As New Threading.Thread(Sub()
                                          For Each job In Work.GetConsumingEnumerable()
                                              job()
                                          Next
                                      End Sub) With {.IsBackground = True}
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>Runs body on the UI thread, then closes what it left open.</summary>
    Protected Shared Sub OnUiThread(body As Action)
        Dim failure As Exception = Nothing
        Dim done As New Threading.ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         Timers.ForEach(Sub(t) t.Dispose())
                         Timers.Clear()
                         For Each f In Application.OpenForms.Cast(Of Form).ToList()
                             f.Dispose()
                         Next
                         ' Also takes the quit message that the program's Application.Exit leaves.
                         Application.DoEvents()
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    ''' <summary>Hands the next modal form that opens to answer, which closes it.</summary>
    Protected Shared Sub Answer(answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        Timers.Add(timer)
        AddHandler timer.Tick, Sub()
                                   Dim modal = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If modal Is Nothing Then Return
                                   timer.Stop()
                                   answer(modal)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>The message of a MessageBox on Mono.</summary>
    Protected Shared Function MessageOf(box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Writes the log where the radio program keeps it, with that program's own ADIF file
    ''' beside it, and returns its path as the program sees it.</summary>
    Protected Function WriteLog(ParamArray rows() As String) As String
        Directory.CreateDirectory(Path.Combine(Folder, "in", "WSJT-X"))
        File.WriteAllLines(Path.Combine(Folder, "in", "WSJT-X", "wsjtx.log"), rows)
        File.WriteAllText(Path.Combine(Folder, "in", "WSJT-X", "wsjtx_log.adi"), "adi")
        Return Folder & "/in\WSJT-X\wsjtx.log"
    End Function

    ''' <summary>Starts the main window and picks the log with 参照, typing its path in the dialog.</summary>
    Protected Shared Function StartWith(log As String) As Form1
        Dim f As New Form1
        f.Show()
        Answer(Sub(dialog)
                   Dim name = Controls(dialog).Where(Function(c) c.GetType() Is GetType(ComboBox)).Last()
                   name.Text = log
                   CType(dialog.AcceptButton, Button).PerformClick()
               End Sub)
        f.Button7.PerformClick()
        Return f
    End Function

    ''' <summary>Opens 表示２ from the main window.</summary>
    Protected Shared Function OpenGrid(f As Form1) As Form4
        f.Disp2ToolStripMenuItem.PerformClick()
        Return Application.OpenForms.OfType(Of Form4).Last()
    End Function

    Protected Shared Function Controls(parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each c As Control In parent.Controls
            all.Add(c)
            all.AddRange(Controls(c))
        Next
        Return all
    End Function

    Protected Function Setting(key As String) As String
        Return File.ReadAllLines(Path.Combine(Folder, "wsjtx_log_to_adi.ini")).FirstOrDefault(Function(l) l.StartsWith(key & "="))
    End Function
End Class
