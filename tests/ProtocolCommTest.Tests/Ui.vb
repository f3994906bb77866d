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
                                ' The next test starts with no window of this one left open.
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                    f.Dispose()
                                Next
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
    ''' Clicks a row of a grid as a user would: its first cell becomes current and the grid raises
    ''' its click event.
    ''' </summary>
    Friend Sub ClickRow(ByVal grid As DataGridView, ByVal row As Integer)
        grid.CurrentCell = grid(0, row)
        Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(0, row))
    End Sub

    ''' <summary>
    ''' Raises a control's event, through its protected On method, as the user's action would.
    ''' </summary>
    Friend Sub Raise(ByVal control As Control, ByVal onMethod As String, ByVal args As EventArgs)
        control.GetType().GetMethod(onMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {args})
    End Sub

    ''' <summary>
    ''' The message of the advise box the program opened last, read once the box is activated as
    ''' a user's click does, and then closed with OK.
    ''' </summary>
    Friend Function TakeAdvice() As String
        Dim advice As frmAdvise = Application.OpenForms.OfType(Of frmAdvise)().Last()
        Raise(advice, "OnActivated", EventArgs.Empty)
        Dim message As String = advice.lblFirst.Text
        advice.cmdOK_0.PerformClick()
        Return message
    End Function

    ''' <summary>
    ''' Writes Ethernet settings and a network of controllers at 127.0.0.1 whose windows are shown,
    ''' one a line of "name,address,comm status,controller type".
    ''' </summary>
    Friend Function WriteNetwork(ByVal ParamArray controllers() As String) As String
        Dim dir As String = EmptySettingsFolder()
        File.WriteAllText(Path.Combine(dir, ParmsFile), String.Join(vbCrLf, {"saved", "Ethernet", "3", "0", ""}))
        Dim lines As New List(Of String) From {"-1", "0", "0", "0", "0", CStr(controllers.Length)}
        For Each controller As String In controllers
            Dim f() As String = controller.Split(","c)
            lines.AddRange({f(0), "127.0.0.1," & f(1), "0", f(2), "0", "100", "10", "20", "200", f(3)})
        Next
        File.WriteAllText(Path.Combine(dir, NetworkFile), String.Join(vbCrLf, lines) & vbCrLf)
        Return Path.Combine(dir, NetworkFile)
    End Function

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
