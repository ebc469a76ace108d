''' <summary>
''' Turns each OPS response header into throttling decisions: a cap on parallel connections
''' (TaskManager.gMaxVerbindungen) and a suspension counter. UpdateTrafficInformation copies quota
''' usage, adds to the state counters and stores the last rejection data. It then calls
''' UpdateMovingAverage before AdjustState, because AdjustState reads the window percentages that
''' the moving average has just written. AdjustState seeds the suspension counter only while it is
''' zero. Threadverwaltung decrements it on each 100 ms timer tick, starts waiting threads only at
''' zero and resets it once no threads remain.
''' </summary>
Public Class OPSTrafficInformation

    Private gSystemState As strSystemState
    Private gServicesState As strServicesState
    Private gQuotas As strQuotas
    Private gLastRejectionReason As String
    Private gLastRetryAfter As Long = 0
    Private gLastStatusCode As OPSResponseHeader.enumStatusCode
    ''' <summary>
    ''' Remaining suspension ticks, kept at zero or above by SuspensionCounterSet; while it is above
    ''' zero Threadverwaltung starts no new threads.
    ''' </summary>
    Private gSuspensionCounter As Integer


    Public ReadOnly Property SuspensionCounter() As Integer
        Get
            Return gSuspensionCounter
        End Get
    End Property

    ''' <summary>
    ''' Floors the value at zero, and caps it only when maxValue is positive, so the -1 and 0 passed
    ''' by the decrement and reset mean no cap. Example: value 500 with maxValue 100 stores 100;
    ''' value -1 stores 0.
    ''' </summary>
    Private Sub SuspensionCounterSet(ByVal value As Integer, ByVal maxValue As Integer)
        gSuspensionCounter = Math.Max(value, 0)
        If maxValue > 0 Then gSuspensionCounter = Math.Min(gSuspensionCounter, maxValue)
    End Sub
    Public Sub SuspensionCounterDecrement()
        ' At zero this stays zero because of the floor, so the 100 ms timer can call it freely.
        SuspensionCounterSet(gSuspensionCounter - 1, -1)
    End Sub
    Public Sub SuspensionCounterReset()
        SuspensionCounterSet(0, 0)
    End Sub




    Public ReadOnly Property SystemState() As strSystemState
        Get
            Return gSystemState
        End Get
    End Property

    Public ReadOnly Property ServicesState() As strServicesState
        Get
            Return gServicesState
        End Get
    End Property

    Public ReadOnly Property Quotas() As strQuotas
        Get
            Return gQuotas
        End Get
    End Property

    Public ReadOnly Property LastRejectionReason() As String
        Get
            Return gLastRejectionReason
        End Get
    End Property

    ''' <summary>
    ''' Taken from the last header every time, so a response without a retry value overwrites an
    ''' earlier one.
    ''' </summary>
    Public ReadOnly Property RetryAfter() As Long
        Get
            Return gLastRetryAfter
        End Get
    End Property

    Public ReadOnly Property LastStatusCode() As OPSResponseHeader.enumStatusCode
        Get
            Return gLastStatusCode
        End Get
    End Property

    ''' <summary>
    ''' Order matters here: the header values and counters are stored first, the ring buffer
    ''' percentages are refreshed next, and AdjustState runs last on those fresh values.
    ''' </summary>
    Public Sub UpdateTrafficInformation(ByVal rh As OPSResponseHeader)


        ' Quotas überarbeiten -----------------------------------------------------------
        ' die Werte kommen in den Response-Headern bezogen auf die Addresse unserer zugeteilten 
        ' "Virtuellen IP". Daher merken wir uns die letzten Werte zur Ansicht:
        If rh.QuotaIndividualPerHourUsed > 0 Then
            ' Usage is overwritten only by a positive value, so a header that reports zero or
            ' omits a quota keeps the last known figure on display.
            gQuotas.IndividualQuotaPerHourUsed = rh.QuotaIndividualPerHourUsed
        End If
        If rh.QuotaRegisteredPerWeekUsed > 0 Then
            gQuotas.RegisteredQuotaPerWeekUsed = rh.QuotaRegisteredPerWeekUsed
        End If
        If rh.QuotaAnonymousPerDayUsed > 0 Then
            gQuotas.AnonymousQuotaPerDayUsed = rh.QuotaAnonymousPerDayUsed
        End If
        If rh.QuotaAnonymousPerMinuteUsed > 0 Then
            gQuotas.AnonymousQuotaPerMinuteUsed = rh.QuotaAnonymousPerMinuteUsed
        End If

        ' SystemState --------------------------------------------------------------
        If rh.ThrottlingSystemState = OPSResponseHeader.enumThrottlingSystemState.idle Then
            ' The enum comparisons are mutually exclusive, so each call adds at most one to these
            ' running totals, which are never reset here.
            gSystemState.Idle += 1
        End If
        If rh.ThrottlingSystemState = OPSResponseHeader.enumThrottlingSystemState.busy Then
            gSystemState.Busy += 1
        End If
        If rh.ThrottlingSystemState = OPSResponseHeader.enumThrottlingSystemState.overloaded Then
            gSystemState.Overloaded += 1
        End If
        If rh.ThrottlingSystemState = OPSResponseHeader.enumThrottlingSystemState.unknown Then
            gSystemState.Unknown += 1
        End If

        ' ServicesState: Image/Search ... ------------------------------------------
        If rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).TrafficLight = OPSResponseHeader.enumThrottlingTrafficLight.green Then
            ' Running totals of the images traffic light; the percentages used for throttling come
            ' from UpdateMovingAverage, not from these.
            gServicesState.Images.Green += 1
        End If
        If rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).TrafficLight = OPSResponseHeader.enumThrottlingTrafficLight.yellow Then
            gServicesState.Images.Yellow += 1
        End If
        If rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).TrafficLight = OPSResponseHeader.enumThrottlingTrafficLight.red Then
            gServicesState.Images.Red += 1
        End If
        If rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).TrafficLight = OPSResponseHeader.enumThrottlingTrafficLight.black Then
            gServicesState.Images.Black += 1
        End If
        If rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).TrafficLight = OPSResponseHeader.enumThrottlingTrafficLight.unknown Then
            gServicesState.Images.Unknown += 1
        End If

        ' versch. Werte: ------------------------------------------------------------
        gServicesState.Images.LastRequestLimit = rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).RequestLimit

        ' Rejection ---------------------------------------------------------------
        gLastRejectionReason = rh.RejectionReason
        ' Unlike the quota usage above, these three fields are replaced on every response without
        ' a check.
        gLastRetryAfter = rh.RetryAfter
        gLastStatusCode = rh.StatusCode

        ' irgendwelche Durchschnitte erstellen und Max-Anz Verbindungen anpassen:
        UpdateMovingAverage(rh)

        ' Zustand anpassen:
        AdjustState()

    End Sub


    ''' <summary>
    ''' First sets or clears the exceeded flags. A flag set by a quota status stays set through
    ''' later non-OK statuses and is cleared only by an OK status. Then the first matching branch of
    ''' the chain below sets the connection cap and may seed the suspension counter.
    ''' </summary>
    Private Sub AdjustState()
        ' weitere Anpassungen:

        ' Quotas -----------------------------------------------------------------
        If gLastStatusCode = OPSResponseHeader.enumStatusCode.IndividualQuotaPerHour Then
            ' Any quota rejection marks the calculated load of the image service as 100.
            gQuotas.Status_IndividualQuotaPerHour_Exceeded = True
            gServicesState.Images.BelastungKalkuliert = 100
        ElseIf gLastStatusCode = OPSResponseHeader.enumStatusCode.RegisteredQuotaPerWeek Then
            gQuotas.Status_RegisteredQuotaPerWeek_Exceeded = True
            gServicesState.Images.BelastungKalkuliert = 100
        ElseIf gLastStatusCode = OPSResponseHeader.enumStatusCode.AnonymousQuotaPerMinute Then
            gQuotas.Status_AnonymousQuotaPerMinute_Exceeded = True
            gServicesState.Images.BelastungKalkuliert = 100
        ElseIf gLastStatusCode = OPSResponseHeader.enumStatusCode.DataSizePerIPSpike Then
            gQuotas.Status_OPS30DataSizePerIPSpike_Exceeded = True
            gServicesState.Images.BelastungKalkuliert = 100

        ElseIf gLastStatusCode = OPSResponseHeader.enumStatusCode.OK Then
            ' Limits sind anscheinend wieder in Ordnung:
            gQuotas.Status_IndividualQuotaPerHour_Exceeded = False
            gQuotas.Status_RegisteredQuotaPerWeek_Exceeded = False
            gQuotas.Status_AnonymousQuotaPerMinute_Exceeded = False
            gQuotas.Status_OPS30DataSizePerIPSpike_Exceeded = False
            ' für EPO gilt nur OPS30, aber nicht für die App.
            ' für die App kann das Limit auch wegen App OPS30 oder OPS10 exceeded sein.

        End If

        ' Every seed value below is capped by this maximum. With EPO credentials the 500 seed for
        ' the per-minute quota becomes 100 ticks, about 10 seconds at the 100 ms timer rate;
        ' otherwise it stays 500, about 50 seconds.
        Dim SuspensionCounterMax As Integer
        If OPSAccessTokenVerwaltung.UseEPOCredentials Then
            SuspensionCounterMax = 100
        Else
            SuspensionCounterMax = 600
        End If

        ' Top-Priorität: AnonymousQuotaPerMinute
        If gLastStatusCode = OPSResponseHeader.enumStatusCode.AnonymousQuotaPerMinute Then
            ' Seeding only at zero means that repeated rejections during a suspension neither
            ' extend nor shorten it.
            If SuspensionCounter = 0 Then
                SuspensionCounterSet(500, SuspensionCounterMax)
            End If
            ' Sonst ist beim nächsten Aufruf bei reloadToken wieder möglich,
            ' dass 5 neue Threads aufgrund des 0-setzens des zähler starten:
            TaskManager.gMaxVerbindungen = 1
        ElseIf gQuotas.Status_IndividualQuotaPerHour_Exceeded Then
            ' Hier ist das Austesten ganz egal, da es technisch gesehen
            ' funtionieren sollte, nur muss man dann auf Anweisung warten:
            If SuspensionCounter = 0 Then
                ' Tests the flag rather than the last status, so this branch keeps applying after
                ' later non-OK responses until an OK clears the flag.
                SuspensionCounterSet(100, SuspensionCounterMax)
            End If
            TaskManager.gMaxVerbindungen = 1
        ElseIf gQuotas.Status_RegisteredQuotaPerWeek_Exceeded Then
            If SuspensionCounter = 0 Then
                SuspensionCounterSet(100, SuspensionCounterMax)
            End If
            TaskManager.gMaxVerbindungen = 1
            ' 10 Anfragen ALLE waren black.
        ElseIf gServicesState.Images.PercentageLast10Requests_Black = 100 Then
            If SuspensionCounter = 0 Then
                SuspensionCounterSet(100, SuspensionCounterMax)
            End If
            TaskManager.gMaxVerbindungen = 1
            ' Red ist lt. Tabelle ja etwas besser. Red dürfte eigentlich
            ' nicht vorkommen, da das Limit "10" nicht erreichbar ist.
            ' Aber irgendwie wird es zeitweise auch rot.
            ' Wird nun so randgehandelt:
        ElseIf gServicesState.Images.PercentageLast10Requests_Red > 0 Then
            ' Sperre "stiller" Alarm: bleibe aber Einzelverbindung
            ' NIEDRIGSTE Throttlingstufe! 
            If SuspensionCounter = 0 Then
                ' Red gives the shortest suspension, 20 ticks (about 2 seconds), but still a
                ' single connection.
                SuspensionCounterSet(20, SuspensionCounterMax)
            End If
            TaskManager.gMaxVerbindungen = 1

            ' Yellow (mehr als die Hälfte der Anfragen muss "Yellow" sein
        ElseIf gServicesState.Images.PercentageLast10Requests_Yellow > 50 Then
            ' More than half yellow gives a 10-tick pause and three connections. Example: 6 of 10
            ' yellow is 60, so this branch is taken.
            If SuspensionCounter = 0 Then
                SuspensionCounterSet(10, SuspensionCounterMax)
            End If
            TaskManager.gMaxVerbindungen = 3

        ElseIf gServicesState.Images.PercentageLast10Requests_Yellow > 20 Then
            TaskManager.gMaxVerbindungen = 3


        ElseIf LastStatusCode = OPSResponseHeader.enumStatusCode.DataSizePerIPSpike Then
            If SuspensionCounter = 0 Then
                SuspensionCounterSet(100, SuspensionCounterMax)
            End If
            TaskManager.gMaxVerbindungen = 1

        ElseIf gServicesState.Images.PercentageLast20Requests_Black + gServicesState.Images.PercentageLast20Requests_green + gServicesState.Images.PercentageLast20Requests_Yellow + gServicesState.Images.PercentageLast20Requests_Red = 0 Then
            ' All last-20 percentages at 0 means no counted light in the window, so the full
            ' connection count is allowed. Otherwise the limit below is gVeryMaxVerbindungen
            ' scaled by the green percentage, and at least one. For example, 5 / 100 × 60 = 3, and
            ' CInt rounds 4.5 down to 4.
            TaskManager.gMaxVerbindungen = TaskManager.gVeryMaxVerbindungen

        Else
            ' Errechnen anhand der bislang angefragten und errechneten Prozenten:
            TaskManager.gMaxVerbindungen = Math.Max(1, CInt((TaskManager.gVeryMaxVerbindungen / 100) * gServicesState.Images.PercentageLast20Requests_green))

        End If

    End Sub

    ''' <summary>
    ''' Keeps the last 50 known traffic lights of the image service in a ring buffer, but reads only
    ''' the newest 20. From them it computes percentages for the last 10 and the last 20 entries,
    ''' skipping entries counted as unknown.
    ''' </summary>
    Private Sub UpdateMovingAverage(ByVal rh As OPSResponseHeader)
        Const RingGroesse As Integer = 50
        ' The Static locals keep their values between calls for this instance. The position starts
        ' at -1 so that the first stored light lands at index 0.
        Static arrTrafficLights(RingGroesse - 1) As OPSResponseHeader.enumThrottlingTrafficLight
        Static intCurrentPos As Integer = -1

        ' The counters start at zero on each call. The second loop keeps adding to the same
        ' counters, so the 20-entry figures include the first 10.
        Dim IgnoredValues, AmountGreen, AmountRed, AmountBlack, AmountYellow, I, k As Integer

        ' An unknown light returns before the position moves, so it neither takes a slot nor
        ' changes any percentage.
        If rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).TrafficLight = OPSResponseHeader.enumThrottlingTrafficLight.unknown Then
            Exit Sub
        End If

        intCurrentPos += 1

        ' Wraps the write position back to 0 after index 49.
        If intCurrentPos = RingGroesse Then
            intCurrentPos = 0
        End If

        Try
            arrTrafficLights(intCurrentPos) = rh.ThrottlingServiceState(OPSResponseHeader.enumThrottlingService.images).TrafficLight

        Catch ex As Exception
        End Try

        ' letzten 10:
        For k = 0 To 10 - 1
            ' check Array:
            I = intCurrentPos - k
            ' Steps back k entries and wraps past index 0. Example: position 3 and k 5 give 3 - 5
            ' = -2, which becomes 50 - 5 + 3 = 48.
            If I < 0 Then I = RingGroesse - k + intCurrentPos
            Select Case arrTrafficLights(I)
                Case OPSResponseHeader.enumThrottlingTrafficLight.green
                    AmountGreen += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.yellow
                    AmountYellow += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.red
                    AmountRed += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.black
                    AmountBlack += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.unknown
                    IgnoredValues += 1
            End Select
        Next
        ' let's keep the math simple & yet not devide by zero:
        I = 10 - IgnoredValues
        ' Percentages are taken over the counted entries only. Example: 7 green, 3 yellow and 0
        ' ignored give 70 and 30; with 2 of 3 counted green, CInt rounds 66.67 to 67.
        gServicesState.Images.PercentageLast10Requests_green = CInt(AmountGreen / I * 100)
        gServicesState.Images.PercentageLast10Requests_Yellow = CInt(AmountYellow / I * 100)
        gServicesState.Images.PercentageLast10Requests_Red = CInt(AmountRed / I * 100)
        gServicesState.Images.PercentageLast10Requests_Black = CInt(AmountBlack / I * 100)

        ' die weiteren 10:
        For k = 10 To 20 - 1
            ' check Array:
            I = intCurrentPos - k
            ' Same wrap for offsets 10 to 19. Example: position 4 and k 12 give 50 - 12 + 4 = 42.
            If I < 0 Then I = RingGroesse - k + intCurrentPos
            Select Case arrTrafficLights(I)
                Case OPSResponseHeader.enumThrottlingTrafficLight.green
                    AmountGreen += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.yellow
                    AmountYellow += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.red
                    AmountRed += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.black
                    AmountBlack += 1

                Case OPSResponseHeader.enumThrottlingTrafficLight.unknown
                    IgnoredValues += 1
            End Select
        Next
        ' let's keep the math simple:
        I = 20 - IgnoredValues
        ' Uses the combined counts of both loops. Example: 15 green among 20 counted entries give
        ' 75, which AdjustState scales into the connection cap.
        gServicesState.Images.PercentageLast20Requests_green = CInt(AmountGreen / I * 100)
        gServicesState.Images.PercentageLast20Requests_Yellow = CInt(AmountYellow / I * 100)
        gServicesState.Images.PercentageLast20Requests_Red = CInt(AmountRed / I * 100)
        gServicesState.Images.PercentageLast20Requests_Black = CInt(AmountBlack / I * 100)

    End Sub

#Region "Strukturen"

    ''' <summary>
    ''' Quota usage as last reported by the headers, plus exceeded flags that AdjustState sets on a
    ''' quota status and clears only on an OK status.
    ''' </summary>
    Public Structure strQuotas

        ' die Anzahl wie viele Anfragen oder GByte(s) seit Mitternacht (GMT) verbraucht sind:
        Public AnonymousQuotaPerDayUsed As Long
        Public AnonymousQuotaPerMinuteUsed As Long
        Public IndividualQuotaPerHourUsed As Long
        Public RegisteredQuotaPerWeekUsed As Long

        ' ob die Grenze aber erreicht wurde:
        Public Status_IndividualQuotaPerHour_Exceeded As Boolean
        Public Status_RegisteredQuotaPerWeek_Exceeded As Boolean
        Public Status_AnonymousQuotaPerMinute_Exceeded As Boolean
        Public Status_OPS30DataSizePerIPSpike_Exceeded As Boolean
    End Structure

    ''' <summary>
    ''' Per-service tallies. The colour totals are cumulative, while the percentage fields are
    ''' recomputed on every known response.
    ''' </summary>
    Public Structure strServiceState
        Public Green As Long
        Public Yellow As Long
        Public Red As Long
        Public Black As Long
        Public Unknown As Long
        Public LastRequestLimit As Integer
        ''' <summary>
        ''' Set to 100 by AdjustState on any quota rejection; the shown code never lowers it.
        ''' </summary>
        Public BelastungKalkuliert As Long

        Public PercentageLast10Requests_green As Integer
        Public PercentageLast10Requests_Yellow As Integer
        Public PercentageLast10Requests_Red As Integer
        Public PercentageLast10Requests_Black As Integer

        Public PercentageLast20Requests_green As Integer
        Public PercentageLast20Requests_Yellow As Integer
        Public PercentageLast20Requests_Red As Integer
        Public PercentageLast20Requests_Black As Integer
    End Structure

    ''' <summary>
    ''' Only the images service is tracked.
    ''' </summary>
    Public Structure strServicesState
        Public Images As strServiceState
    End Structure


    ''' <summary>
    ''' Cumulative counts of the system states reported in the headers, one increment per response
    ''' at most.
    ''' </summary>
    Public Structure strSystemState
        Public Idle As Long
        Public Busy As Long
        Public Overloaded As Long
        Public Unknown As Long

    End Structure

#End Region


End Class
