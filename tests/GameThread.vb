<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' OpenGL works on the thread that made its context, so the game is started on one thread and
''' every test body that loads content or draws runs there.
''' </summary>
Public Module GameThread

    Private ReadOnly Jobs As New BlockingCollection(Of Task)

    Sub New()
        Dim Worker As New Threading.Thread(
            Sub()
                Dim Game As New GameController()
                Game.RunOneFrame()
                For Each Job As Task In Jobs.GetConsumingEnumerable()
                    Job.RunSynchronously()
                Next
            End Sub)
        Worker.IsBackground = True
        Worker.Start()
    End Sub

    Public Sub OnGameThread(ByVal Body As Action)
        Dim Job As New Task(Body)
        Jobs.Add(Job)
        Job.GetAwaiter().GetResult()
    End Sub

End Module
