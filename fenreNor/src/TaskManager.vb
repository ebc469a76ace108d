''' <summary>
''' Gives shared access to a single Threadverwaltung instance, which queues, runs and removes
''' threads, and to a single OPSTrafficInformation record. Every member only forwards to one of
''' these two objects, so all callers in the program share one thread queue and one traffic state.
''' The connection limits are public fields written by Settings.VeryMaxParallelInternetConnections.
''' </summary>
Public Class TaskManager
   Public Enum Priority
      Hoch
      Normal
   End Enum

   ''' <summary>
   ''' Set together with gVeryMaxVerbindungen by the Settings setter.
   ''' </summary>
   Public Shared gMaxVerbindungen As Integer
   Public Shared gVeryMaxVerbindungen As Integer

   Private Shared gthv As New Threadverwaltung
   Private Shared gDebugMode As Boolean = False
   Private Shared gTrafficInformation As OPSTrafficInformation = New OPSTrafficInformation

   Public Shared Sub AlleThreadsStoppenEntfernen()
      gthv.AlleThreadsStoppenEntfernen()
   End Sub

   Public Shared Property DebugMode() As Boolean
      Get
         Return gDebugMode
      End Get
      Set(ByVal value As Boolean)
         gDebugMode = value
      End Set
   End Property

   Public Shared Sub ThreadHinzu(ByVal th As System.Threading.Thread, ByVal Prio As Priority)
      gthv.ThreadHinzu(th, Prio)
   End Sub

   Public Shared Function ThreadsRunning() As Integer
      Return gthv.AnzThreadsRunning
   End Function

   Public Shared Function ThreadsWaiting() As Integer
      Return gthv.AnzThreadsWaiting
   End Function

   Public Shared Function ThreadsEntfernen() As Integer
      Return gthv.AnzThreadsEntfernen
   End Function

   Public Shared Sub ThreadAusWaitlistEntfernen(ByVal th As System.Threading.Thread)
      gthv.ThreadAusWaitlistEntfernen(th)
   End Sub

   ''' <summary>
   ''' Array overload, used when a document aborts all of its page threads at once.
   ''' </summary>
   Public Shared Sub ThreadAusWaitlistEntfernen(ByVal th() As Threading.Thread)
      gthv.ThreadAusWaitlistEntfernen(th)
   End Sub

   ''' <summary>
   ''' Called after queuing threads and after each page result to let the queue move on.
   ''' </summary>
   Public Shared Sub DoThreadVerwaltung()
      gthv.ThreadVerwaltung()
   End Sub

   Public Shared Function OPSTrafficInformation() As OPSTrafficInformation
      Return gTrafficInformation
   End Function

   Public Shared Sub OPSSystemStateHinzu(ByVal z As OPSResponseHeader)
      ' Each response header passed in updates the shared traffic record.
      gTrafficInformation.UpdateTrafficInformation(z)
   End Sub

End Class
