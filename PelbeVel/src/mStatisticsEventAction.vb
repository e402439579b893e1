Imports System.Xml.Serialization
Imports System.Collections

''' <summary>
''' Counts repeated events for one log message and decides when they are reported and whether an
''' alert is created or updated.
''' </summary>
<Serializable()> Public Class mStatisticsEventAction
    Private EventID As String
    Private mFirstEvent As DateTime
    Private mLastEvent As DateTime
    Private mFirstEventFired As DateTime
    Private mLastEventFired As DateTime
    Private mEventCount As Integer
    Public AlertCounts As Integer
    Public LogMessageName As String
    Public Port As Integer
    Public IPRangeStart As Long
    Public IPRangeEnd As Long
    Public IPRangeArray As New ArrayList
    Public EventEnabled As Boolean
    Public EventDescription As String
    Public EventDataCollectionEnabled As Boolean
    Public CollapseEventsEnabled As Boolean
    Public EventCounts As Integer
    Public EventTimeMinutes As Integer
    Public EventFilterEnabled As Boolean
    Public EventFilterArray As New ArrayList

    Public AlertID As String
    Public AlertEnabled As Boolean
    Public CollapseAlertEnabled As Boolean
    Public Alerts As Integer
    Public AlertTimeMinutes As Integer
    Public ManualSeverityMapping As Boolean
    Public ManualSeverity As Integer

    ''' <summary>
    ''' AlertID becomes Nothing, so the next match in CheckEvent asks for a new alert with
    ''' CreateAlert.
    ''' </summary>
    Public Sub ResetAlertIDAndCounter()
        Me.AlertID = Nothing
        Me.AlertCounts = 0
    End Sub

    ''' <summary>
    ''' Filters are late-bound: each element must expose FilterEnabled, FilterExpression and
    ''' FilterName, as FilterEvent does. Returns the new count.
    ''' </summary>
    Public Function AddFilter(ByVal newFilter As Object) As Integer

        Me.EventFilterArray.Add(newFilter)
        Return Me.EventFilterArray.Count

    End Function
    ''' <summary>
    ''' Returns False on a bad index instead of throwing.
    ''' </summary>
    Public Function DelFilter(ByVal index As Integer) As Boolean
        Try
            Me.EventFilterArray.RemoveAt(index)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Every call counts one event and records its time, whether or not it is reported.
    ''' </summary>
    Public Function CheckEvent(ByVal inDate As Date, ByVal inEvent As String) As LogMessageEventReturn
        Dim i As Integer
        mEventCount += 1 'this is the same as getting a message
        mLastEvent = inDate
        ' An unset DateTime equals Nothing, so this holds for the first event of each window.
        ' mFirstEvent is cleared with the count once EventCounts is reached.
        If mFirstEvent = Nothing Then

            'this is our first event
            mFirstEvent = mLastEvent
        End If
        ' Filtering takes priority. The EventCounts threshold below applies only when
        ' EventFilterEnabled is False.
        If EventFilterEnabled = True Then
            'possibly filter out by some filter when we checkevent
            For i = 0 To EventFilterArray.Count - 1
                If EventFilterArray.Item(i).FilterEnabled = True AndAlso InStr(inEvent, CType(EventFilterArray.Item(i).FilterExpression, String)) > 0 Then
                    Dim tmppolicyresponse As New LogMessageEventReturn
                    tmppolicyresponse.Status = True
                    tmppolicyresponse.EventID = EventID
                    tmppolicyresponse.EventCount = mEventCount
                    tmppolicyresponse.FilterEventStatus = True
                    ' This is the index of the matching filter in EventFilterArray, and the first
                    ' enabled match wins.
                    tmppolicyresponse.FilterEvent = i
                    tmppolicyresponse.FilterDescription = EventFilterArray.Item(i).FilterName

                    'we are returning true
                    mEventCount = 0
                    ' Without an AlertID the caller is asked to create one; otherwise the existing
                    ' ID is handed back. AlertCounts rises by one in both cases.
                    If AlertEnabled = True Then
                        If Me.AlertID = Nothing Then
                            tmppolicyresponse.CreateAlert = True
                            Me.AlertCounts = Me.AlertCounts + 1
                            tmppolicyresponse.AlertCounts = Me.AlertCounts
                        Else
                            tmppolicyresponse.AlertID = Me.AlertID
                            tmppolicyresponse.HasAlertID = True
                            'Alert count code
                            Me.AlertCounts = Me.AlertCounts + 1
                            tmppolicyresponse.AlertCounts = Me.AlertCounts
                            '****end of alert count code
                        End If
                    End If
                    Return tmppolicyresponse
                End If
            Next
            ' No filter matched, so the event is not reported and the counter restarts.
            Dim tmpreturn As New LogMessageEventReturn
            'if we got here we need to return 
            tmpreturn.Status = False
            mEventCount = 0
            Return tmpreturn

        ElseIf EventCounts = mEventCount Then
            'possibly combine events and report it
            If DateDiff(DateInterval.Second, mFirstEvent, inDate) <= EventTimeMinutes * 60 Then
                ' Reached only when mEventCount equals EventCounts and inDate is at most
                ' EventTimeMinutes after mFirstEvent. For example, first event 10:00:00 and
                ' EventTimeMinutes 1 let an inDate up to 10:01:00 pass.
                Dim tmppolicyresponse As New LogMessageEventReturn
                tmppolicyresponse.Status = True
                tmppolicyresponse.EventID = EventID
                tmppolicyresponse.EventCount = mEventCount
                tmppolicyresponse.EventText = LogMessageName
                tmppolicyresponse.EventDescription = EventDescription
                tmppolicyresponse.FilterEventStatus = False
                'we are returning true
                mEventCount = 0
                mFirstEvent = Nothing
                If AlertEnabled = True Then
                    If Me.AlertID = Nothing Then

                        tmppolicyresponse.CreateAlert = True
                        Me.AlertCounts = Me.AlertCounts + 1
                        tmppolicyresponse.AlertCounts = Me.AlertCounts

                    Else

                        tmppolicyresponse.AlertID = Me.AlertID
                        tmppolicyresponse.HasAlertID = True
                        'Alert count code
                        Me.AlertCounts = Me.AlertCounts + 1
                        tmppolicyresponse.AlertCounts = Me.AlertCounts
                        '****end of alert count code
                    End If
                End If
                Return tmppolicyresponse
            Else

                ' The events came too far apart: the count and the window start again.
                mEventCount = 0
                mFirstEvent = Nothing
                Dim tmppolicyresponse As New LogMessageEventReturn
                tmppolicyresponse.Status = False
                Return tmppolicyresponse
            End If
        End If

        ' Any count other than EventCounts returns Nothing, so callers must check for Nothing
        ' before reading Status.
        Return Nothing
    End Function
End Class
