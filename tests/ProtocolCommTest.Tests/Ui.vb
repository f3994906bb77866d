' The program keeps its state in one module, so its tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test's steps on a thread of their own, as the program's UI thread: the forms' default
''' instances and their timers belong to that thread, so each run starts with fresh forms.
''' </summary>
Friend Module Ui

    Friend Sub Run(ByVal steps As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    steps()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Starts the program as a fresh process would: no controllers or windows yet, then frmMain.
    ''' </summary>
    Friend Sub StartProgram()
        ControlNetwork = Nothing
        CWindow = Nothing
        My.MyProject.Forms.frmMain.Show()
    End Sub

    ''' <summary>
    ''' Lets the program's timers run, on this thread, until the condition holds or the time is up.
    ''' </summary>
    Friend Function PumpUntil(ByVal condition As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until condition() OrElse sw.Elapsed.TotalSeconds > seconds
            Wait(50)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' Answers the next window of type T to open, as a user would, from a timer on this thread, so
    ''' that it also works while a modal window runs.
    ''' </summary>
    Friend Sub Answer(Of T As Form)(ByVal reply As Action(Of T))
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Dim look As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler look.Tick, Sub()
                                  Dim opened As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso Not before.Contains(f))
                                  If opened Is Nothing Then Exit Sub
                                  look.Dispose()
                                  reply(opened)
                              End Sub
        look.Start()
    End Sub

    ''' <summary>
    ''' The program's settings folder under the test run's HOME, emptied.
    ''' </summary>
    Friend Function EmptySettingsFolder() As String
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ValriBex")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Return dir
    End Function

End Module
