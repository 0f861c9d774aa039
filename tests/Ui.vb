''' <summary>
''' Test helper: runs test code on one STA thread (Windows Forms under Mono wants one UI thread)
''' and answers modal boxes the code under test opens, through Windows Forms timers that tick
''' inside their modal loops.
''' </summary>
Friend Module Ui
    Private ReadOnly mqueWork As New Concurrent.BlockingCollection(Of Action)
    Private mthdUi As Threading.Thread
    Private ReadOnly mlstPending As New List(Of Action(Of Form))
    Private ReadOnly mlstAnswering As New List(Of Form)
    Private mexAnswer As Exception

    ''' <summary>Texts of the modal boxes answered so far (Form.Text, or a message box's message).</summary>
    Public ReadOnly Shown As New List(Of String)

    Public Sub Run(ByVal work As Action)
        If mthdUi Is Nothing Then
            subInstall()
            mthdUi = New Threading.Thread(Sub()
                                              For Each a As Action In mqueWork.GetConsumingEnumerable()
                                                  a()
                                              Next
                                          End Sub) With {.IsBackground = True}
            mthdUi.SetApartmentState(Threading.ApartmentState.STA)
            mthdUi.Start()
        End If
        Dim exError As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim()
            mqueWork.Add(Sub()
                             Try
                                 mexAnswer = Nothing
                                 work()
                                 exError = mexAnswer
                             Catch ex As Exception
                                 exError = If(mexAnswer, ex)
                             Finally
                                 mlstPending.Clear()
                                 done.Set()
                             End Try
                         End Sub)
            done.Wait()
        End Using
        If exError IsNot Nothing Then Throw New Exception(exError.Message, exError)
    End Sub

    ''' <summary>
    ''' The program reads its settings and clsCommDB.dll beside the executable, which in a test run
    ''' is the test host: put the built ones there.
    ''' </summary>
    Private Sub subInstall()
        Dim strFrom As String = AppDomain.CurrentDomain.BaseDirectory
        If IO.Path.GetFullPath(strFrom).TrimEnd("/"c) = Application.StartupPath.TrimEnd("/"c) Then Exit Sub
        IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, "INI"))
        For Each strFile As String In {"clsCommDB.dll", IO.Path.Combine("INI", "LP2545_初期設定.xml")}
            IO.File.Copy(IO.Path.Combine(strFrom, strFile), IO.Path.Combine(Application.StartupPath, strFile), True)
        Next
    End Sub

    ''' <summary>
    ''' The next modal box that opens is handed to answer (on the UI thread). Each answer has its
    ''' own timer, so a box opened from inside an answer is answered by the next one queued. A
    ''' failed answer closes its box and fails the Run.
    ''' </summary>
    Public Sub Answer(ByVal answer As Action(Of Form))
        mlstPending.Add(answer)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                If Not mlstPending.Contains(answer) Then tmr.Dispose() : Exit Sub
                If mlstPending(0) IsNot answer Then Exit Sub
                Dim frm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(
                    Function(f) f.Modal AndAlso f.Visible AndAlso Not mlstAnswering.Contains(f))
                If frm Is Nothing Then Exit Sub
                tmr.Dispose()
                mlstPending.RemoveAt(0)
                mlstAnswering.Add(frm)
                Dim fld = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Shown.Add(If(fld Is Nothing, frm.Text, CStr(fld.GetValue(frm))))
                Try
                    answer(frm)
                Catch ex As Exception
                    If mexAnswer Is Nothing Then mexAnswer = ex
                    If frm.Visible Then frm.Close()
                Finally
                    mlstAnswering.Remove(frm)
                End Try
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>Closes the next modal box, noting its text.</summary>
    Public Sub Dismiss()
        Answer(Sub(f) f.Close())
    End Sub
End Module
