''' <summary>
''' Test helper: runs test code on one STA thread (Windows Forms under Mono wants one UI thread)
''' and answers modal boxes the code under test opens, through a Windows Forms timer that ticks
''' inside their modal loop.
''' </summary>
Friend Module Ui
    Private ReadOnly mqueWork As New Concurrent.BlockingCollection(Of Action)
    Private mthdUi As Threading.Thread
    Private ReadOnly mqueAnswer As New Queue(Of Action(Of Form))
    Private mtmr As Timer
    Private ReadOnly mlstSeen As New List(Of Form)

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
                                 work()
                             Catch ex As Exception
                                 exError = ex
                             Finally
                                 mqueAnswer.Clear()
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

    ''' <summary>The next modal box that opens is handed to answer (on the UI thread).</summary>
    Public Sub Answer(ByVal answer As Action(Of Form))
        mqueAnswer.Enqueue(answer)
        If mtmr Is Nothing Then
            mtmr = New Timer With {.Interval = 100}
            AddHandler mtmr.Tick, AddressOf Tick
            mtmr.Start()
        End If
    End Sub

    ''' <summary>Closes the next modal box, noting its text.</summary>
    Public Sub Dismiss()
        Answer(Sub(f) f.Close())
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        mlstSeen.RemoveAll(Function(f) Not f.Visible)
        If mqueAnswer.Count = 0 Then Exit Sub
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible AndAlso Not mlstSeen.Contains(f) Then
                mlstSeen.Add(f)
                Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Shown.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                mqueAnswer.Dequeue()(f)
                Exit For
            End If
        Next
    End Sub
End Module
