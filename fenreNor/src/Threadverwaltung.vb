''' <summary>
''' Queues download threads and starts them within TaskManager.gMaxVerbindungen and the suspension
''' counter, rechecking every 100 ms while any list is non-empty. All methods lock on this instance;
''' Monitor is reentrant, so the nested ThreadVerwaltung calls do not block.
''' </summary>
Friend Class Threadverwaltung

    Private gThreadTimer As System.Timers.Timer

    ''' <summary>
    ''' The running list holds Thread objects, the waiting list holds ThreadInfo, and
    ''' gArrThreadsEntfernen holds threads to drop from the waiting list.
    ''' </summary>
    Private gArrThreadsRunning As New System.Collections.ArrayList
    Private gArrThreadsWaiting As New System.Collections.ArrayList
    Private gArrThreadsEntfernen As New System.Collections.ArrayList

    Public ReadOnly Property AnzThreadsRunning() As Integer
        Get
            Return gArrThreadsRunning.Count
        End Get
    End Property
    Public ReadOnly Property AnzThreadsWaiting() As Integer
        Get
            Return gArrThreadsWaiting.Count
        End Get
    End Property
    Public ReadOnly Property AnzThreadsEntfernen() As Integer
        Get
            Return gArrThreadsEntfernen.Count
        End Get
    End Property


    Private Structure ThreadInfo
        Public th As System.Threading.Thread
        Public Prio As TaskManager.Priority
    End Structure

    Public Sub ThreadHinzu(ByVal th As System.Threading.Thread, ByVal Prio As TaskManager.Priority)
        Threading.Monitor.Enter(Me)
        Dim a As ThreadInfo
        a.th = th
        a.Prio = Prio
        gArrThreadsWaiting.Add(a)
        ' als Instanz, da im Objekt noch der Throttlingmanager verwursteln muss:
        ThreadVerwaltung()
        Threading.Monitor.Exit(Me)
    End Sub

    Public Sub ThreadAusWaitlistEntfernen(ByVal th As System.Threading.Thread)
        ' aus threadWaiting Liste entfernen:
        Threading.Monitor.Enter(Me)
        ' Removal is deferred to ThreadVerwaltung. A thread that is no longer waiting, for example
        ' one already started, is simply dropped from the request.
        gArrThreadsEntfernen.Add(th)
        ' als Instanz, da im Objekt noch der Throttlingmanager verwursteln muss:
        ThreadVerwaltung()
        Threading.Monitor.Exit(Me)
    End Sub

    Public Sub ThreadAusWaitlistEntfernen(ByVal th() As System.Threading.Thread)
        ' aus threadWaiting Liste entfernen:
        Threading.Monitor.Enter(Me)
        Dim I As Integer
        For I = 0 To th.Length - 1
            gArrThreadsEntfernen.Add(th(I))
        Next
        ' als Instanz, da im Objekt noch der Throttlingmanager verwursteln muss:
        ThreadVerwaltung()
        Threading.Monitor.Exit(Me)
    End Sub

    Private Sub ThreadTimerEventProcessor(ByVal myObject As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Threading.Monitor.Enter(Me)
        ThreadVerwaltung()
        ' Decrementing after ThreadVerwaltung means a counter that reaches 0 on this tick lets
        ' threads start on the next tick or the next ThreadHinzu.
        TaskManager.OPSTrafficInformation().SuspensionCounterDecrement()
        Threading.Monitor.Exit(Me)
    End Sub

    Public Sub ThreadVerwaltung()
        Threading.Monitor.Enter(Me)

        ' Wurde der Timer je einmal erstellt? 
        ' Er wird alle 0.1 Sekunden aktiviert

        If gThreadTimer Is Nothing Then
            gThreadTimer = New System.Timers.Timer
            gThreadTimer.Interval = 100
            ' This interval is the unit of SuspensionCounter: one tick per 100 ms.
            AddHandler gThreadTimer.Elapsed, AddressOf ThreadTimerEventProcessor
        End If

        ' aus Threadrunning Liste entfernen:
        Dim I As Integer
        ' Iterates backwards so RemoveAt does not shift entries not yet checked.
        For I = gArrThreadsRunning.Count - 1 To 0 Step -1
            ' ThreadState is a set of flags, e.g. Stopped together with AbortRequested after an abort.
            If (CType(gArrThreadsRunning(I), System.Threading.Thread).ThreadState And (Threading.ThreadState.Stopped Or _
               Threading.ThreadState.Aborted Or Threading.ThreadState.AbortRequested Or Threading.ThreadState.StopRequested)) <> 0 Then
                gArrThreadsRunning.RemoveAt(I)
            End If
        Next

        ' aus threadWaiting Liste entfernen:
        For I = gArrThreadsEntfernen.Count - 1 To 0 Step -1

            Dim y As Integer
            For y = gArrThreadsWaiting.Count - 1 To 0 Step -1
                If CType(gArrThreadsWaiting(y), ThreadInfo).th Is gArrThreadsEntfernen(I) Then
                    gArrThreadsWaiting.RemoveAt(y)
                    Exit For
                End If
            Next
            ' Each request is consumed on this pass, whether or not a waiting entry matched.
            gArrThreadsEntfernen.RemoveAt(I)
        Next

        If TaskManager.OPSTrafficInformation().SuspensionCounter = 0 Then

            ' gleich starten:
            ThreadsStarten(TaskManager.Priority.Hoch)
            ' High priority starts first. Both priorities share the same connection limit, so
            ' normal threads only get the slots left over.
            ThreadsStarten(TaskManager.Priority.Normal)

        Else

            Debug.Print("Suspend Counter: " & TaskManager.OPSTrafficInformation().SuspensionCounter)


        End If

        If gArrThreadsRunning.Count + gArrThreadsWaiting.Count + gArrThreadsEntfernen.Count > 0 Then
            ' Timer wieder anmachen. Wird nach 0.1 Sekunden mit "ThreadVerwaltung"
            ' diese Funktion nochmals aufrufen, um nachzusehen, ob wir schon wieder
            ' verbleibende Threads starten können.

            gThreadTimer.Start()

        Else

            gThreadTimer.Stop()
            ' With nothing queued or running, the pause is cleared, so the next added thread
            ' starts at once.
            TaskManager.OPSTrafficInformation().SuspensionCounterReset()

        End If

        Threading.Monitor.Exit(Me)

    End Sub

    Private Sub ThreadsStarten(ByVal Prio As TaskManager.Priority)
        ' Lowering gMaxVerbindungen below the running count only stops new starts; running threads
        ' keep going.
        If gArrThreadsRunning.Count >= TaskManager.gMaxVerbindungen Then Exit Sub

        ' Starten: 
        ' Threads aus gArrThreadsWaiting nach gArrThreadsRunning verschieben:
        Dim alRemoveFromWaiting As New ArrayList
        Dim I As Integer
        Dim t As Threadverwaltung.ThreadInfo
        For I = 0 To gArrThreadsWaiting.Count - 1
            t = CType(gArrThreadsWaiting(I), Threadverwaltung.ThreadInfo)

            If t.Prio = Prio Then
                ' Start:
                t.th.Start()
                gArrThreadsRunning.Add(t.th)
                ' Indices are removed afterwards, highest first, so the lower ones stay valid.
                alRemoveFromWaiting.Add(I)

                If gArrThreadsRunning.Count >= TaskManager.gMaxVerbindungen Then Exit For

            End If
        Next

        ' gestartete Threads aus gArrThreadsWaiting entfernen:
        For I = alRemoveFromWaiting.Count - 1 To 0 Step -1
            gArrThreadsWaiting.RemoveAt(CInt(alRemoveFromWaiting(I)))
        Next


    End Sub

    Public Sub AlleThreadsStoppenEntfernen()
        Threading.Monitor.Enter(Me)
        gArrThreadsWaiting.Clear()
        gArrThreadsEntfernen.Clear()

        Dim I As Integer
        Dim t As Threading.Thread
        For I = 0 To gArrThreadsRunning.Count - 1
            t = DirectCast(gArrThreadsRunning(I), Threading.Thread)
            ' ThreadState is a set of flags, so sleeping, waiting and background threads are
            ' aborted too; only threads that have already stopped are left alone.
            If (t.ThreadState And Threading.ThreadState.Stopped) = 0 Then
                t.Abort()
            End If
        Next

        gArrThreadsRunning.Clear()
        Threading.Monitor.Exit(Me)
    End Sub


End Class
