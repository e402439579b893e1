Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.XPath
Imports System.Net.Mail
Imports System.Threading
Imports System.Security
Imports System.Net

''' <summary>
''' Shared helpers that turn raw numbers into display text and build the time windows that reports
''' query. One group scales byte and bit counts into unit strings and computes rates from 32-bit
''' octet counters. Another converts durations between hundredths of a second, TimeSpan ticks,
''' milliseconds, seconds and epoch seconds, and spells them out in words. The report-window
''' builders pick bounds relative to Date.Now or a given time and pass each bound through DateToUtc,
''' so text and epoch-second forms travel together in a ReportTime; the label arrays and the
''' text/enum lookups supply the strings that round-trip through the window enums. The rest map
''' status codes, monitor types and severities to text, convert between MAC, OID and dotted-address
''' forms, and wrap encryption, Base64 and SecureString; the only shared state is the Random
''' generator, guarded by SyncLock, and most functions trap exceptions and return "", 0, Nothing or
''' a fixed fallback instead of throwing.
''' </summary>
Public Module mdSyslogFunctions

    ''' <summary>
    ''' Returns a new random Guid from Guid.NewGuid; if that call ever throws, the empty Catch
    ''' leaves the implicit return value, which for a Guid is Guid.Empty.
    ''' </summary>
    Public Function getAlertGuid() As Guid
        Try
            getAlertGuid = Guid.NewGuid()
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Scales a byte count into the largest binary band it fits and appends the unit word. Each
    ''' band is an inclusive upper bound on a power of 1024: up to 1024^2 is shown in Kbytes, up to
    ''' 1024^3 in Mbytes, up to 1024^4 in Gbytes and up to 1024^5 in Tbytes. Example: 1536 falls in
    ''' the first band and 1536 / 1024 = 1.5, giving "1.5 Kbytes". Zero and negative inputs also
    ''' land in the Kbytes band.
    ''' </summary>
    Public Function CalcBytesToString(ByVal MaxDbl As Double) As String
        Try
            Dim tempmax As Double
            Dim suffix As String

            suffix = ""
            ' The bounds are byte counts: 1048576 is 1024 * 1024, and because the test is <=, a
            ' value exactly equal to it stays in this band and reports 1024 Kbytes rather than
            ' moving up to Mbytes.
            If MaxDbl <= 1048576 Then ' 1Mbits
                tempmax = MaxDbl / 1024
                suffix = "Kbytes"
            ElseIf MaxDbl <= 1073741824 Then ' 1Gigabits
                tempmax = MaxDbl / 1024 / 1024
                suffix = "Mbytes"
            ElseIf MaxDbl <= 1099511627776 Then ' 1Terabits
                tempmax = MaxDbl / 1024 / 1024 / 1024
                suffix = "Gbytes"
            ElseIf MaxDbl <= 1125899906842624 Then ' 1Petabits
                tempmax = MaxDbl / 1024 / 1024 / 1024 / 1024
                suffix = "Tbytes"
            Else
                ' Above 1024^5 no scaling is applied at all, so the raw byte count is formatted as
                ' it is and labelled Bytes.
                tempmax = MaxDbl
                suffix = "Bytes"
            End If

            ' This branch exists because the "##.##" pattern prints no digits for zero; without it
            ' a zero input would come back as just a space and the suffix instead of "0 Kbytes".
            If tempmax = 0 Then
                Return "0 " & suffix
            End If
            ' The "##.##" pattern keeps at most two decimals and drops trailing zeros, so 1.25
            ' prints as 1.25 and 2.50 as 2.5.
            Return Format(tempmax, "##.##") & " " & suffix
        Catch ex As Exception
            ' Any exception from the division or Format gives an empty string, so callers must
            ' accept "" as a possible result.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Uses the same bands and Kbytes/Mbytes/Gbytes/Tbytes suffixes as CalcBytesToString, but has
    ''' no zero branch, so every scaled value goes straight through Format. Example: 3 * 1024^3
    ''' bytes is above 1024^3 and at most 1024^4, so it is divided by 1024 three times to 3 and
    ''' labelled Gbytes.
    ''' </summary>
    Public Function CalcBytes(ByVal MaxDbl As Double) As String
        Try
            Dim tempmax As Double
            Dim suffix As String

            suffix = ""
            If MaxDbl <= 1048576 Then ' 1Mbits
                tempmax = MaxDbl / 1024
                suffix = "Kbytes"
            ElseIf MaxDbl <= 1073741824 Then ' 1Gigabits
                tempmax = MaxDbl / 1024 / 1024
                suffix = "Mbytes"
            ElseIf MaxDbl <= 1099511627776 Then ' 1Terabits
                tempmax = MaxDbl / 1024 / 1024 / 1024
                suffix = "Gbytes"
            ElseIf MaxDbl <= 1125899906842624 Then ' 1Petabits
                tempmax = MaxDbl / 1024 / 1024 / 1024 / 1024
                suffix = "Tbytes"
            Else
                tempmax = MaxDbl
                suffix = "Bytes"
            End If
            ' Values above 1024^5 reach this line unscaled with the Bytes suffix.
            Return Format(tempmax, "##.##") & " " & suffix
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Formats a rate with the same 1024-based bands as the byte formatters but with bit-rate
    ''' suffixes, Kbps through Tbps. Example: 2097152 (2 * 1024^2) is above the first bound and at
    ''' most 1024^3, so it is divided twice and shown as 2 Mbps. Rates above 1024^5 are printed raw
    ''' with the lower-case "bps" suffix.
    ''' </summary>
    Public Function CalcBps(ByVal MaxDbl As Double) As String
        Try
            Dim tempmax As Double
            Dim suffix As String

            suffix = ""
            ' The first band starts at zero, so a rate below 1024 is shown as a fraction of a
            ' Kbps; 512 becomes 0.5 before formatting.
            If MaxDbl <= 1048576 Then ' 1Mbits
                tempmax = MaxDbl / 1024
                suffix = "Kbps"
            ElseIf MaxDbl <= 1073741824 Then ' 1Gigabits
                tempmax = MaxDbl / 1024 / 1024
                suffix = "Mbps"
            ElseIf MaxDbl <= 1099511627776 Then ' 1Terabits
                tempmax = MaxDbl / 1024 / 1024 / 1024
                suffix = "Gbps"
            ElseIf MaxDbl <= 1125899906842624 Then ' 1Petabits
                tempmax = MaxDbl / 1024 / 1024 / 1024 / 1024
                suffix = "Tbps"
            Else
                tempmax = MaxDbl
                suffix = "bps"
            End If
            Return Format(tempmax, "##.##") & " " & suffix
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Short-unit variant that adds a plain byte band below 1024 and labels bands B, KB, MB, GB and
    ''' TB. Example: 1536 is not below 1024 but is at most 1048576, so 1536 / 1024 = 1.5 gives "1.5
    ''' KB", while 500 stays 500 with "B".
    ''' </summary>
    Public Function CalcBytesShortSizeDescr(ByVal MaxDbl As Double) As String
        Try
            Dim tempmax As Double
            Dim suffix As String

            suffix = ""

            ' The first test is strict, so exactly 1024 moves into the KB band and reads as 1 KB.
            If MaxDbl < 1024 Then ' 1Kbytes
                tempmax = MaxDbl
                suffix = "B"
            ElseIf MaxDbl <= 1048576 Then ' 1Mbits
                tempmax = MaxDbl / 1024
                suffix = "KB"
            ElseIf MaxDbl <= 1073741824 Then ' 1Gigabits
                tempmax = MaxDbl / 1024 / 1024
                suffix = "MB"
            ElseIf MaxDbl <= 1099511627776 Then ' 1Terabits
                tempmax = MaxDbl / 1024 / 1024 / 1024
                suffix = "GB"
            ElseIf MaxDbl <= 1125899906842624 Then ' 1Petabits
                tempmax = MaxDbl / 1024 / 1024 / 1024 / 1024
                suffix = "TB"
            End If

            ' Zero and negative inputs fall in the B band, fail this > 0 test and print "0 B". An
            ' input above 1024^5 matches no band, so tempmax is still 0 and suffix still empty,
            ' and the result is "0 " with no unit.
            If tempmax > 0 Then
                Return Format(tempmax, "##.##") & " " & suffix
            Else
                Return "0 " & suffix
            End If

        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Plain binary conversion with no rounding or formatting: 5 * 1024^2 bytes returns exactly
    ''' 5.0. The two functions below divide by 1024 one and two more times.
    ''' </summary>
    Public Function CalcBytesToMBytes(ByVal MaxDbl As Double) As Double
        Try
            Dim tempmax As Double
            tempmax = MaxDbl / 1024 / 1024
            Return tempmax
        Catch
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Divides by 1024^3, so 1610612736 bytes returns 1.5.
    ''' </summary>
    Public Function CalcBytesToGBytes(ByVal MaxDbl As Double) As Double
        Try
            Dim tempmax As Double
            tempmax = MaxDbl / 1024 / 1024 / 1024
            Return tempmax
        Catch
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Divides by 1024^4, so 1099511627776 bytes returns 1.
    ''' </summary>
    Public Function CalcBytesToTBytes(ByVal MaxDbl As Double) As Double
        Try
            Dim tempmax As Double
            tempmax = MaxDbl / 1024 / 1024 / 1024 / 1024
            Return tempmax
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Treats the input as a kilobyte count and returns only the unit word a display should use,
    ''' not the scaled number. The cut-offs are decimal-looking (999, 999999, 999999999,
    ''' 999999999999) even though the division steps use 1024. Example: 5000 is above 999 and at
    ''' most 999999, so the result is "Mbytes". Inputs above 999999999999 match no branch and give
    ''' an empty string.
    ''' </summary>
    Public Function CalcKBytes(ByVal MaxDbl As Double) As String
        Try
            Dim tempmax As Double
            Dim suffix As String
            suffix = ""
            If MaxDbl <= 999 Then
                tempmax = MaxDbl
                suffix = "Kbytes"
            ElseIf MaxDbl <= 999999 Then ' 1MKbytes
                tempmax = MaxDbl / 1024
                suffix = "Mbytes"
            ElseIf MaxDbl <= 999999999 Then ' 1GMbytes
                tempmax = MaxDbl / 1024 / 1024
                suffix = "Gbytes"
            ElseIf MaxDbl <= 999999999999 Then ' 1Terabits
                tempmax = MaxDbl / 1024 / 1024 / 1024
                suffix = "Tbytes"
            End If

            Return suffix
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns only the unit label for a bit rate: up to 999999 gives "Kbit", up to 999999999
    ''' "Mbit", up to 999999999999 "Gbit", and anything larger "Bps". Example: 2500000 is above
    ''' 999999 and at most 999999999, so the label is "Mbit". Zero and negative rates get "Kbit".
    ''' </summary>
    Public Function CalculateBPS(ByVal MaxDbl As Double) As String
        Try
            Dim tempmax As Double
            Dim suffix As String

            suffix = ""
            If MaxDbl <= 999999 Then
                tempmax = MaxDbl / 1024
                suffix = "Kbit"
            ElseIf MaxDbl <= 999999999 Then ' 1Mbits
                tempmax = MaxDbl / 1024 / 1024
                suffix = "Mbit"
            ElseIf MaxDbl <= 999999999999 Then ' 1Gigabits
                tempmax = MaxDbl / 1024 / 1024 / 1024
                suffix = "Gbit"
            Else
                suffix = "Bps"
            End If

            Return suffix
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Turns two readings of a 32-bit octet counter taken TimeSec seconds apart into bits per
    ''' second. When the new reading is smaller than the old one, the counter is taken to have
    ''' wrapped past UInt32.MaxValue and the distance is counted through the wrap. Equal readings
    ''' return 0. There is no Try in this function, so any exception reaches the caller.
    ''' </summary>
    Public Function CalcCounter32ToBps(ByVal Octets As UInt32, ByVal OldOctets As UInt32, ByVal TimeSec As Integer) As Int64
        Dim oE As Int64 = 0
        ' Normal case: bytes = new - old, times 8 for bits, divided by the interval. Example:
        ' readings 1000 then 6000 over 5 seconds give 5000 bytes, 40000 bits and 8000 bits per
        ' second.
        If Octets > OldOctets Then
            ' 1. Calculate byte diff of Octets and OldOctets
            Dim Bytes As UInt32 = Octets - OldOctets
            ' 2. Convert into bits
            Dim oBits As Int64 = (Bytes * 8)
            ' 3. Calculate bits per sec
            oE = (oBits / TimeSec)
            OldOctets = Octets
        ElseIf Octets < OldOctets Then
            ' 1. Calculate byte diff of Octets and OldOctets
            Dim Bytes As UInt32 = Octets + (UInt32.MaxValue - OldOctets) + 1UI
            ' 2. Convert into bits
            Dim oBits As Int64 = (Bytes * 8)
            ' 3. Calculate bits per sec
            oE = (oBits / TimeSec)
            ' The wrap formula above adds the distance from OldOctets up to UInt32.MaxValue, one
            ' more for the step back to zero, and then the new value. Example: old 4294967000 and
            ' new 200 give 295 + 1 + 200 = 496 bytes, 3968 bits, and over 10 seconds 396.8, which
            ' the assignment to Int64 rounds to 397.
            OldOctets = Octets
        End If
        ' The division is floating point, so a TimeSec of zero with differing readings yields an
        ' infinite value, and converting that to Int64 throws an OverflowException to the caller.
        Return oE
    End Function

    ''' <summary>
    ''' Maps each SeverityTypes member to its display word. In two cases a syslog member and an
    ''' event-log member share a word: SyslogError and EvtLogError both give "Error", and
    ''' SyslogWarning and EvtLogWarning both give "Warning", so the text cannot be mapped back to a
    ''' unique member. A value that matches no Case falls out of the Select and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function SeverityTypeToString(ByVal Severity As PelbeVel.SeverityTypes) As String
        Try
            Select Case Severity
                Case PelbeVel.SeverityTypes.SyslogEmergency
                    SeverityTypeToString = "Emergency"
                    Exit Function
                Case PelbeVel.SeverityTypes.SyslogAlert
                    SeverityTypeToString = "Alert"
                    Exit Function
                Case PelbeVel.SeverityTypes.SyslogCritical
                    SeverityTypeToString = "Critical"
                    Exit Function
                Case PelbeVel.SeverityTypes.SyslogError
                    SeverityTypeToString = "Error"
                    Exit Function
                Case PelbeVel.SeverityTypes.SyslogWarning
                    SeverityTypeToString = "Warning"
                    Exit Function
                Case PelbeVel.SeverityTypes.SyslogNotice
                    ' The notice level is shown as "Notification", so searches or comparisons on
                    ' the word "Notice" will not match this output.
                    SeverityTypeToString = "Notification"
                    Exit Function
                Case PelbeVel.SeverityTypes.SyslogInformational
                    SeverityTypeToString = "Informational"
                    Exit Function
                Case PelbeVel.SeverityTypes.SyslogDebug
                    SeverityTypeToString = "Debug"
                    Exit Function
                Case PelbeVel.SeverityTypes.EvtLogError
                    SeverityTypeToString = "Error"
                    Exit Function
                Case PelbeVel.SeverityTypes.EvtLogFailureAudit
                    SeverityTypeToString = "Failure Audit"
                    Exit Function
                Case PelbeVel.SeverityTypes.EvtLogInformation
                    SeverityTypeToString = "Information"
                    Exit Function
                Case PelbeVel.SeverityTypes.EvtLogSuccessAudit
                    SeverityTypeToString = "Success Audit"
                    Exit Function
                Case PelbeVel.SeverityTypes.EvtLogWarning
                    SeverityTypeToString = "Warning"
                    Exit Function
            End Select

        Catch
        End Try
    End Function

    ''' <summary>
    ''' Spells out a duration given in hundredths of a second, the unit the multiplier assumes: one
    ''' hundredth is 10 ms, which is 100000 TimeSpan ticks of 100 ns. Each component from days down
    ''' to milliseconds is rendered with singular or plural wording, and zero components become
    ''' empty strings. Example: 8640123 hundredths is 86401.23 s, i.e. 1 day and 1.23 s, giving "1
    ''' day   1 second 230 mseconds".
    ''' </summary>
    Public Function getPrettyTimeFromSysUptime(ByVal datetimeMS As Int64) As String
        Try
            ' Milliseconds here are always a multiple of 10 because the input resolution is one
            ' hundredth of a second. An input too large for the Int64 multiplication makes it
            ' throw, and the Catch returns an empty string.
            Dim tempTimeSpan As New TimeSpan(datetimeMS * 100000)
            Dim tempMS As Integer = tempTimeSpan.Milliseconds
            Dim tempSecond As Integer = tempTimeSpan.Seconds
            Dim tempMinuts As Integer = tempTimeSpan.Minutes
            Dim tempHours As Integer = tempTimeSpan.Hours
            Dim tempDays As Integer = tempTimeSpan.Days
            Dim tempMSstr As String
            Dim tempSecondstr As String
            Dim tempMinutsstr As String
            Dim tempHoursstr As String
            Dim tempDaysstr As String

            ' Each component becomes text only when it is positive; exactly 1 takes the singular
            ' word and anything larger the plural.
            If tempMS > 0 Then
                If tempMS = 1 Then
                    tempMSstr = tempMS & " msecond"
                Else
                    tempMSstr = tempMS & " mseconds"
                End If
            Else
                tempMSstr = ""
            End If
            If tempSecond > 0 Then
                If tempSecond = 1 Then
                    tempSecondstr = tempSecond & " second"
                Else
                    tempSecondstr = tempSecond & " seconds"
                End If
            Else
                tempSecondstr = ""
            End If

            If tempMinuts > 0 Then
                If tempMinuts = 1 Then
                    tempMinutsstr = tempMinuts & " minute"
                Else
                    tempMinutsstr = tempMinuts & " minutes"
                End If
            Else
                tempMinutsstr = ""
            End If

            If tempHours > 0 Then
                If tempHours = 1 Then
                    tempHoursstr = tempHours & " hour"
                Else
                    tempHoursstr = tempHours & " hours"
                End If
            Else
                tempHoursstr = ""
            End If

            If tempDays > 0 Then
                If tempDays = 1 Then
                    tempDaysstr = tempDays & " day"
                Else
                    tempDaysstr = tempDays & " days"
                End If
            Else
                tempDaysstr = ""
            End If
            ' The five parts are always joined with single spaces and never trimmed, so empty
            ' parts leave runs of spaces; a zero input returns four spaces. Callers that need tidy
            ' text must collapse them.
            Return tempDaysstr & " " & tempHoursstr & " " & tempMinutsstr & " " & tempSecondstr & " " & tempMSstr
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same hundredths-of-a-second decoding and wording as getPrettyTimeFromSysUptime, but the
    ''' returned text stops at seconds, so any sub-second remainder is dropped. Example: 8640123
    ''' hundredths gives "1 day   1 second". As above, empty parts still leave their separating
    ''' spaces.
    ''' </summary>
    Public Function getPrettyTimeFromTimeticks1(ByVal datetimeMS As Int64) As String
        Try
            Dim tempTimeSpan As New TimeSpan(datetimeMS * 100000)
            Dim tempMS As Integer = tempTimeSpan.Milliseconds
            Dim tempSecond As Integer = tempTimeSpan.Seconds
            Dim tempMinuts As Integer = tempTimeSpan.Minutes
            Dim tempHours As Integer = tempTimeSpan.Hours
            Dim tempDays As Integer = tempTimeSpan.Days
            Dim tempMSstr As String
            Dim tempSecondstr As String
            Dim tempMinutsstr As String
            Dim tempHoursstr As String
            Dim tempDaysstr As String

            If tempMS > 0 Then
                If tempMS = 1 Then
                    tempMSstr = tempMS & " msecond"
                Else
                    tempMSstr = tempMS & " mseconds"
                End If
            Else
                tempMSstr = ""
            End If
            If tempSecond > 0 Then
                If tempSecond = 1 Then
                    tempSecondstr = tempSecond & " second"
                Else
                    tempSecondstr = tempSecond & " seconds"
                End If
            Else
                tempSecondstr = ""
            End If

            If tempMinuts > 0 Then
                If tempMinuts = 1 Then
                    tempMinutsstr = tempMinuts & " minute"
                Else
                    tempMinutsstr = tempMinuts & " minutes"
                End If
            Else
                tempMinutsstr = ""
            End If

            If tempHours > 0 Then
                If tempHours = 1 Then
                    tempHoursstr = tempHours & " hour"
                Else
                    tempHoursstr = tempHours & " hours"
                End If
            Else
                tempHoursstr = ""
            End If

            If tempDays > 0 Then
                If tempDays = 1 Then
                    tempDaysstr = tempDays & " day"
                Else
                    tempDaysstr = tempDays & " days"
                End If
            Else
                tempDaysstr = ""
            End If
            Return tempDaysstr & " " & tempHoursstr & " " & tempMinutsstr & " " & tempSecondstr
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Estimates when a counter of hundredths of a second started by subtracting the elapsed span
    ''' from the current local time. Example: 360000 hundredths is 3600 s, so the result is one hour
    ''' before Date.Now. Because Date.Now is read on each call, repeated calls with a fixed input
    ''' return later times. A span that would reach before Date.MinValue makes AddMilliseconds
    ''' throw, and the Catch returns Date.MinValue.
    ''' </summary>
    Public Function getDatetimeFromTimeticks(ByVal Timeticks As Int64) As Date
        Try
            Dim tempTimeSpan As New TimeSpan(Timeticks * 100000)
            getDatetimeFromTimeticks = Date.Now.AddMilliseconds(-tempTimeSpan.TotalMilliseconds)
        Catch ex As Exception
            Return Date.MinValue
        End Try
    End Function
    ''' <summary>
    ''' Unlike the functions above, the argument goes into TimeSpan unscaled, so it must already be
    ''' in TimeSpan ticks of 100 ns. The detail shown depends on size: over 24 hours shows days,
    ''' hours and minutes; over 60 minutes shows hours, minutes and seconds; over 60 seconds shows
    ''' minutes and seconds; otherwise seconds and milliseconds. Some branches drop trailing zero
    ''' parts. A failure returns Nothing rather than the empty string its neighbours use.
    ''' </summary>
    Public Function getPrettyTimeFromTimeticks(ByVal Timeticks As Int64) As String
        Try
            Dim tempTimeSpan As New TimeSpan(Timeticks)
            Dim tempmin As Int32
            Dim tempsec As Integer
            Dim temphour As Integer
            Dim tempday As Integer
            Dim tempminut As Integer
            Dim tempmsec As Integer
            Dim tempReturnstring As String
            ' seconds
            If tempTimeSpan.TotalSeconds > 60 Then
                If tempTimeSpan.TotalMinutes > 60 Then
                    If tempTimeSpan.TotalHours > 24 Then
                        tempday = tempTimeSpan.Days
                        tempmin = tempTimeSpan.Minutes
                        tempsec = tempTimeSpan.Seconds
                        temphour = tempTimeSpan.Hours

                        ' 1 Day.
                        If tempmin = 0 Then
                            tempReturnstring = tempday & " Day. " & temphour & " Hour."
                            Return tempReturnstring
                        ElseIf temphour = 0 And tempmin = 0 Then
                            tempReturnstring = tempday & " Day."
                            Return tempReturnstring
                        Else
                            ' 1 day 1 hour 33 min.
                            tempReturnstring = tempday & " Day. " & temphour & " Hour. " & tempmin & " Min."
                            Return tempReturnstring
                        End If
                    Else
                        tempminut = tempTimeSpan.Minutes
                        tempsec = tempTimeSpan.Seconds
                        temphour = tempTimeSpan.Hours

                        ' A zero seconds part drops the seconds: 2 hours 5 minutes 0 seconds gives
                        ' "2 Hour. 5 Min. ". Otherwise all three parts appear, e.g. 3725 seconds
                        ' gives "1 Hour. 2 Min. 5 Sec.".
                        If tempsec = 0 Then
                            tempReturnstring = temphour & " Hour. " & tempminut & " Min. "
                            Return tempReturnstring
                        ElseIf tempsec = 0 And tempminut = 0 Then
                            tempReturnstring = temphour & " Hour."
                            Return tempReturnstring
                        Else
                            tempReturnstring = temphour & " Hour. " & tempminut & " Min. " & tempsec & " Sec."
                            Return tempReturnstring
                        End If
                    End If
                Else
                    tempminut = tempTimeSpan.Minutes
                    tempsec = tempTimeSpan.Seconds
                    tempmsec = tempTimeSpan.Milliseconds
                    ' Between one and sixty minutes: 90 seconds has TotalMinutes 1.5, so the
                    ' result is "1 Min. 30 Sec. ", while an exact minute count such as 120 seconds
                    ' gives "2 Min.".
                    If tempsec = 0 Then
                        tempReturnstring = tempminut & " Min."
                        Return tempReturnstring
                    Else
                        tempReturnstring = tempminut & " Min. " & tempsec & " Sec. "
                        Return tempReturnstring
                    End If
                End If
            Else
                tempsec = tempTimeSpan.Seconds
                tempmsec = tempTimeSpan.Milliseconds
                ' Under a minute: with zero whole seconds only milliseconds are shown, so 250 ms
                ' gives "250 msec. "; whole seconds with no remainder give "5 Sec."; mixed values
                ' give "5 Sec. 250 msec. ".
                If tempsec = 0 Then
                    tempReturnstring = tempmsec & " msec. "
                    Return tempReturnstring
                ElseIf tempmsec = 0 Then
                    tempReturnstring = tempsec & " Sec."
                    Return tempReturnstring
                Else
                    tempReturnstring = tempsec & " Sec. " & tempmsec & " msec. "
                    Return tempReturnstring
                End If
            End If
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same size bands and labels as getPrettyTimeFromTimeticks but takes a TimeSpan
    ''' directly, and keeps zero minutes and seconds in the hour and minute bands instead of
    ''' dropping them. Example: 3725 seconds gives "1 Hour. 2 Min. 5 Sec.", 120 seconds gives "2
    ''' Min. 0 Sec. ", and a span over a day ends at minutes. Errors return an empty string.
    ''' </summary>
    Public Function getPrettyTimeFromTimeSpan(ByVal newtime As TimeSpan) As String
        Try
            Dim tempmin As Int32
            Dim tempsec As Integer
            Dim temphour As Integer
            Dim tempday As Integer
            Dim tempminut As Integer
            Dim tempmsec As Integer
            Dim tempReturnstring As String

            If newtime.TotalSeconds > 60 Then
                If newtime.TotalMinutes > 60 Then
                    If newtime.TotalHours > 24 Then
                        tempday = newtime.Days
                        tempmin = newtime.Minutes
                        tempsec = newtime.Seconds
                        temphour = newtime.Hours
                        ' 1 day 1 hour 33 min.
                        tempReturnstring = tempday & " Day. " & temphour & " Hour. " & tempmin & " Min."
                        Return tempReturnstring
                    Else
                        tempminut = newtime.Minutes
                        tempsec = newtime.Seconds
                        temphour = newtime.Hours
                        tempReturnstring = temphour & " Hour. " & tempminut & " Min. " & tempsec & " Sec."
                        Return tempReturnstring
                    End If
                Else
                    tempminut = newtime.Minutes
                    tempsec = newtime.Seconds
                    tempmsec = newtime.Milliseconds
                    tempReturnstring = tempminut & " Min. " & tempsec & " Sec. "
                    Return tempReturnstring
                End If
            Else
                ' Under a minute, zero whole seconds shows milliseconds only; otherwise seconds
                ' and milliseconds are both shown, so exactly 5 seconds reads "5 Sec. 0 msec. ".
                tempsec = newtime.Seconds
                tempmsec = newtime.Milliseconds
                If tempsec = 0 Then
                    tempReturnstring = tempmsec & " msec. "
                    Return tempReturnstring
                Else
                    tempReturnstring = tempsec & " Sec. " & tempmsec & " msec. "
                    Return tempReturnstring
                End If
            End If
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the span from a millisecond count and formats it with the same bands and labels as
    ''' getPrettyTimeFromTimeSpan. The TimeSpan constructor used here takes Integer milliseconds, so
    ''' the Int64 is narrowed; a value above Int32.MaxValue, about 24.8 days, throws and the Catch
    ''' returns an empty string. Example: 90061000 ms is 1 day 1 hour 1 minute 1 second and gives "1
    ''' Day. 1 Hour. 1 Min.".
    ''' </summary>
    Public Function getPrettyTimeFromMilliSeconds(ByVal datetimeMS As Int64) As String
        Try
            Dim tempTimeSpan As New TimeSpan(0, 0, 0, 0, datetimeMS)
            Dim tempmin As Int32
            Dim tempsec As Integer
            Dim temphour As Integer
            Dim tempday As Integer
            Dim tempminut As Integer
            Dim tempmsec As Integer
            Dim tempReturnstring As String

            If tempTimeSpan.TotalSeconds > 60 Then
                If tempTimeSpan.TotalMinutes > 60 Then
                    If tempTimeSpan.TotalHours > 24 Then
                        tempday = tempTimeSpan.Days
                        tempmin = tempTimeSpan.Minutes
                        tempsec = tempTimeSpan.Seconds
                        temphour = tempTimeSpan.Hours
                        ' 1 day 1 hour 33 min.
                        tempReturnstring = tempday & " Day. " & temphour & " Hour. " & tempmin & " Min."
                        Return tempReturnstring
                    Else
                        tempminut = tempTimeSpan.Minutes
                        tempsec = tempTimeSpan.Seconds
                        temphour = tempTimeSpan.Hours
                        tempReturnstring = temphour & " Hour. " & tempminut & " Min. " & tempsec & " Sec."
                        Return tempReturnstring
                    End If
                Else
                    tempminut = tempTimeSpan.Minutes
                    tempsec = tempTimeSpan.Seconds
                    tempmsec = tempTimeSpan.Milliseconds
                    tempReturnstring = tempminut & " Min. " & tempsec & " Sec. "
                    Return tempReturnstring
                End If
            Else
                tempsec = tempTimeSpan.Seconds
                tempmsec = tempTimeSpan.Milliseconds
                If tempsec = 0 Then
                    tempReturnstring = tempmsec & " msec. "
                    Return tempReturnstring
                Else
                    tempReturnstring = tempsec & " Sec. " & tempmsec & " msec. "
                    Return tempReturnstring
                End If
            End If
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Converts whole seconds to a span at 10000000 ticks per second and formats it in lower-case
    ''' labels. Unlike the other formatters, the day band starts at exactly 24 hours (&gt;=), and
    ''' the day and hour words switch between singular and plural. Example: 90000 seconds is 25
    ''' hours, so the day band applies and the result is "1 day. 1 hours. 0 min.". Errors return an
    ''' empty string.
    ''' </summary>
    Public Function getPrettyTimeFromSeconds(ByVal datetimeS As Int64) As String
        Try
            Dim tempTimeSpan As New TimeSpan(10000000 * datetimeS)
            Dim tempmin As Int32
            Dim tempsec As Integer
            Dim temphour As Integer
            Dim tempday As Integer
            Dim tempminut As Integer
            Dim tempmsec As Integer
            Dim tempReturnstring As String

            If tempTimeSpan.TotalSeconds > 60 Then
                If tempTimeSpan.TotalMinutes > 60 Then
                    ' In the day band only the day word changes with the count (plural above one
                    ' day); the hour word is always "hours".
                    If tempTimeSpan.TotalHours >= 24 Then
                        tempday = tempTimeSpan.Days
                        tempmin = tempTimeSpan.Minutes
                        tempsec = tempTimeSpan.Seconds
                        temphour = tempTimeSpan.Hours
                        If tempday > 1 Then
                            tempReturnstring = tempday & " days. " & temphour & " hours. " & tempmin & " min."
                            Return tempReturnstring
                        Else
                            tempReturnstring = tempday & " day. " & temphour & " hours. " & tempmin & " min."
                            Return tempReturnstring
                        End If
                    Else
                        tempminut = tempTimeSpan.Minutes
                        tempsec = tempTimeSpan.Seconds
                        temphour = tempTimeSpan.Hours
                        ' In the hour band the hour word is singular only for exactly one hour, so
                        ' 3725 seconds gives "1 hour. 2 min. 5 sec." and 7325 seconds gives "2
                        ' hours. 2 min. 5 sec.".
                        If temphour > 1 Then
                            tempReturnstring = temphour & " hours. " & tempminut & " min. " & tempsec & " sec."
                            Return tempReturnstring
                        Else
                            tempReturnstring = temphour & " hour. " & tempminut & " min. " & tempsec & " sec."
                            Return tempReturnstring
                        End If
                    End If
                Else
                    tempminut = tempTimeSpan.Minutes
                    tempsec = tempTimeSpan.Seconds
                    tempmsec = tempTimeSpan.Milliseconds
                    tempReturnstring = tempminut & " min. " & tempsec & " sec. "
                    Return tempReturnstring
                End If
            Else
                ' Whole-second input never has a millisecond remainder, so for 1 to 59 seconds
                ' this band yields "N sec. 0 msec. " and zero yields "0 msec. ".
                tempsec = tempTimeSpan.Seconds
                tempmsec = tempTimeSpan.Milliseconds
                If tempsec = 0 Then
                    tempReturnstring = tempmsec & " msec. "
                    Return tempReturnstring
                Else
                    tempReturnstring = tempsec & " sec. " & tempmsec & " msec. "
                    Return tempReturnstring
                End If
            End If
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole calendar month before the one containing the given date, from its first
    ''' day at 00:00:00 to its last day at 23:59:59. AddMonths clamps the day, so an input on the
    ''' 31st still lands in the previous month, an input in January lands in December of the year
    ''' before, and DaysInMonth supplies 28, 29, 30 or 31 for the end. The time of day of the input
    ''' is ignored. On an exception the default DateTimeRange value is returned.
    ''' </summary>
    Public Function getLastMonth(ByVal [date] As Date) As DateTimeRange
        Try
            Dim dtr As New DateTimeRange
            Dim year As Integer
            Dim month As Integer
            Dim days As Integer

            [date] = [date].AddMonths(-1)
            month = [date].Month
            year = [date].Year
            days = Date.DaysInMonth(year, month)

            dtr.StartDatetime = New DateTime(year, month, 1, 0, 0, 0)
            dtr.EndDateTime = New DateTime(year, month, days, 23, 59, 59)
            getLastMonth = dtr
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Builds a range that starts at midnight eight days before the given date and ends at 23:59:59
    ''' on the day before it, so the given day itself is never included. AddDays handles month and
    ''' year boundaries, so an input on the 3rd starts the range on a day of the previous month. On
    ''' an exception the default DateTimeRange value is returned.
    ''' </summary>
    Public Function getLast7days(ByVal [date] As Date) As DateTimeRange
        Try
            Dim dtr As New DateTimeRange
            Dim year As Integer
            Dim month As Integer
            Dim days As Integer
            Dim fromYear As Integer
            Dim fromMonth As Integer
            Dim fromDay As Integer
            Dim date2 As Date = [date]

            date2 = [date].AddDays(-8)
            fromYear = date2.Year
            fromMonth = date2.Month
            fromDay = date2.Day

            [date] = [date].AddDays(-1)
            month = [date].Month
            year = [date].Year
            days = [date].Day

            dtr.StartDatetime = New DateTime(fromYear, fromMonth, fromDay, 0, 0, 0)
            dtr.EndDateTime = New DateTime(year, month, days, 23, 59, 59)
            getLast7days = dtr
        Catch
        End Try
    End Function
    ''' <summary>
    ''' Generalises getLast7days: the start goes back days + 1 days, so days = 7 produces exactly
    ''' the same range as that function, and the end is always 23:59:59 on the day before the given
    ''' date. Example: days = 1 starts at midnight two days back. The increment changes only the
    ''' ByVal copy, so the caller's variable keeps its value.
    ''' </summary>
    Public Function getLastdays(ByVal [date] As Date, days As Integer) As DateTimeRange
        Try
            Dim dtr As New DateTimeRange
            Dim year As Integer
            Dim month As Integer
            Dim lastDay As Integer
            Dim fromYear As Integer
            Dim fromMonth As Integer
            Dim fromDay As Integer
            Dim date2 As Date = [date]
            days += 1

            date2 = [date].AddDays(-days)
            fromYear = date2.Year
            fromMonth = date2.Month
            fromDay = date2.Day

            [date] = [date].AddDays(-1)
            month = [date].Month
            year = [date].Year
            lastDay = [date].Day

            dtr.StartDatetime = New DateTime(fromYear, fromMonth, fromDay, 0, 0, 0)
            dtr.EndDateTime = New DateTime(year, month, lastDay, 23, 59, 59)
            getLastdays = dtr
        Catch
        End Try
    End Function
    ''' <summary>
    ''' The start is midnight on the same day of the month six months before the given date, with
    ''' AddMonths clamping a missing day to the month's last day. The end is always Date.Now at the
    ''' moment of the call, independent of the argument, so the result depends on both the input and
    ''' the call time.
    ''' </summary>
    Public Function getLast6Month(ByVal [date] As Date) As DateTimeRange
        Try
            Dim dtr As New DateTimeRange
            Dim year As Integer
            Dim month As Integer
            Dim days As Integer

            [date] = [date].AddMonths(-6)
            month = [date].Month
            year = [date].Year
            days = [date].Day

            dtr.StartDatetime = New DateTime(year, month, days, 0, 0, 0)
            dtr.EndDateTime = Date.Now
            getLast6Month = dtr
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Parses the display text used for report windows back into a PredefinedReportTime; it is the
    ''' inverse of getPredefinedReportDescriptionFromPredefinedReportTime over the same 27 strings,
    ''' and every entry of PredefinedDataTimeRangeArray is matched here. Text that matches no Case,
    ''' including Nothing, falls out of the Select, so the function returns the enum's zero value
    ''' instead of failing.
    ''' </summary>
    Public Function getPredefinedReportTimeFromText(ByVal PredefinedTimeText As String) As PredefinedReportTime
        Try
            Select Case PredefinedTimeText
                Case "Today"
                    Return PredefinedReportTime.Today
                Case "Yesterday"
                    Return PredefinedReportTime.Yesterday
                Case "Last 2 days"
                    Return PredefinedReportTime.Last2Days
                Case "Last 7 days"
                    Return PredefinedReportTime.Last7Days
                Case "Last 7 days Sliding"
                    Return PredefinedReportTime.Last7DaysSliding
                Case "Last week"
                    Return PredefinedReportTime.LastWeek
                Case "Last 14 days"
                    Return PredefinedReportTime.Last14Days
                Case "Last 30 days"
                    Return PredefinedReportTime.Last30Days
                Case "Last month"
                    Return PredefinedReportTime.LastMonth
                Case "Last 2 months"
                    ' The "Last N months" texts map to the PastNMonth members and "Last 48 hours"
                    ' maps to Past48Hours, so member names do not follow the Last prefix used for
                    ' the text.
                    Return PredefinedReportTime.Past2Month
                Case "Last 3 months"
                    Return PredefinedReportTime.Past3Month
                Case "Last 4 months"
                    Return PredefinedReportTime.Past4Month
                Case "Last 5 months"
                    Return PredefinedReportTime.Past5Month
                Case "Last 6 months"
                    Return PredefinedReportTime.Past6Month
                Case "Last 5 minutes"
                    Return PredefinedReportTime.Last5Minutes
                Case "Last 10 minutes"
                    Return PredefinedReportTime.Last10Minutes
                Case "Last 15 minutes"
                    Return PredefinedReportTime.Last15Minutes
                Case "Last 30 minutes"
                    Return PredefinedReportTime.Last30Minutes
                Case "Last 45 minutes"
                    Return PredefinedReportTime.Last45Minutes
                Case "Last hour"
                    Return PredefinedReportTime.LastHour
                Case "Last 2 hours"
                    Return PredefinedReportTime.Last2Hours
                Case "Last 3 hours"
                    Return PredefinedReportTime.Last3Hours
                Case "Last 6 hours"
                    Return PredefinedReportTime.Last6Hours
                Case "Last 12 hours"
                    Return PredefinedReportTime.Last12Hours
                Case "Last 18 hours"
                    Return PredefinedReportTime.Last18Hours
                Case "Last 24 hours"
                    Return PredefinedReportTime.Last24Hours
                Case "Last 48 hours"
                    Return PredefinedReportTime.Past48Hours
            End Select
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Gives the label for each PredefinedTimeRange member, using exactly the strings in
    ''' PredefinedTimeRangeArray that getPredefinedTimeRangeFromPredefinedTimeRangeDescription
    ''' accepts, so labels round-trip both ways. Unlisted values and any exception give "Unknown
    ''' Time Range".
    ''' </summary>
    Public Function getPredefinedTimeRangeDescriptionFromPredefinedTimeRange(ByVal ReportTime As PredefinedTimeRange) As String
        Try
            Select Case ReportTime
                Case PredefinedTimeRange.Min5
                    Return "5 Min"
                Case PredefinedTimeRange.Min10
                    Return "10 Min"
                Case PredefinedTimeRange.Min15
                    Return "15 Min"
                Case PredefinedTimeRange.Min20
                    Return "20 Min"
                Case PredefinedTimeRange.Min25
                    Return "25 Min"
                Case PredefinedTimeRange.Min30
                    Return "30 Min"
                Case PredefinedTimeRange.Min45
                    Return "45 Min"
                Case PredefinedTimeRange.Min60
                    Return "60 Min"
                Case PredefinedTimeRange.Hour2
                    Return "2 Hour"
                Case PredefinedTimeRange.Hour3
                    Return "3 Hour"
                Case PredefinedTimeRange.Hour4
                    Return "4 Hour"
                Case PredefinedTimeRange.Hour5
                    Return "5 Hour"
                Case PredefinedTimeRange.Hour6
                    Return "6 Hour"
                Case PredefinedTimeRange.Hour7
                    Return "7 Hour"
                Case PredefinedTimeRange.Hour8
                    Return "8 Hour"
                Case PredefinedTimeRange.Hour9
                    Return "9 Hour"
                Case PredefinedTimeRange.Hour10
                    Return "10 Hour"
                Case Else
                    Return "Unknown Time Range"
            End Select
        Catch
            Return "Unknown Time Range"
        End Try
    End Function

    ''' <summary>
    ''' Inverse of the label function above. An unknown label, or Nothing, which compares unequal to
    ''' every Case string, does not fail but becomes Min5, the same fallback used on an exception.
    ''' </summary>
    Public Function getPredefinedTimeRangeFromPredefinedTimeRangeDescription(ByVal PredefinedDescription As String) As PredefinedTimeRange
        Try
            Select Case PredefinedDescription
                Case "5 Min"
                    Return PredefinedTimeRange.Min5
                Case "10 Min"
                    Return PredefinedTimeRange.Min10
                Case "15 Min"
                    Return PredefinedTimeRange.Min15
                Case "20 Min"
                    Return PredefinedTimeRange.Min20
                Case "25 Min"
                    Return PredefinedTimeRange.Min25
                Case "30 Min"
                    Return PredefinedTimeRange.Min30
                Case "45 Min"
                    Return PredefinedTimeRange.Min45
                Case "60 Min"
                    Return PredefinedTimeRange.Min60
                Case "2 Hour"
                    Return PredefinedTimeRange.Hour2
                Case "3 Hour"
                    Return PredefinedTimeRange.Hour3
                Case "4 Hour"
                    Return PredefinedTimeRange.Hour4
                Case "5 Hour"
                    Return PredefinedTimeRange.Hour5
                Case "6 Hour"
                    Return PredefinedTimeRange.Hour6
                Case "7 Hour"
                    Return PredefinedTimeRange.Hour7
                Case "8 Hour"
                    Return PredefinedTimeRange.Hour8
                Case "9 Hour"
                    Return PredefinedTimeRange.Hour9
                Case "10 Hour"
                    Return PredefinedTimeRange.Hour10
                Case Else
                    Return PredefinedTimeRange.Min5
            End Select
        Catch
            Return PredefinedTimeRange.Min5
        End Try
    End Function

    ''' <summary>
    ''' Display text for each PredefinedReportTime member; these are the strings
    ''' getPredefinedReportTimeFromText parses. ByDateTime_Day and any other member without a Case
    ''' give "Unknown Time Range".
    ''' </summary>
    Public Function getPredefinedReportDescriptionFromPredefinedReportTime(ByVal ReportTime As PredefinedReportTime) As String
        Try
            Select Case ReportTime
                Case PredefinedReportTime.Today
                    Return "Today"
                Case PredefinedReportTime.Yesterday
                    Return "Yesterday"
                Case PredefinedReportTime.Last2Days
                    Return "Last 2 days"
                Case PredefinedReportTime.Last7Days
                    Return "Last 7 days"
                Case PredefinedReportTime.Last7DaysSliding
                    Return "Last 7 days Sliding"
                Case PredefinedReportTime.LastWeek
                    Return "Last week"
                Case PredefinedReportTime.Last14Days
                    Return "Last 14 days"
                Case PredefinedReportTime.Last30Days
                    Return "Last 30 days"
                Case PredefinedReportTime.LastMonth
                    Return "Last month"
                Case PredefinedReportTime.Past2Month
                    Return "Last 2 months"
                Case PredefinedReportTime.Past3Month
                    Return "Last 3 months"
                Case PredefinedReportTime.Past4Month
                    Return "Last 4 months"
                Case PredefinedReportTime.Past5Month
                    Return "Last 5 months"
                Case PredefinedReportTime.Past6Month
                    Return "Last 6 months"
                Case PredefinedReportTime.LastHour
                    Return "Last hour"
                Case PredefinedReportTime.Last2Hours
                    Return "Last 2 hours"
                Case PredefinedReportTime.Last3Hours
                    Return "Last 3 hours"
                Case PredefinedReportTime.Last6Hours
                    Return "Last 6 hours"
                Case PredefinedReportTime.Last18Hours
                    Return "Last 18 hours"
                Case PredefinedReportTime.Last12Hours
                    Return "Last 12 hours"
                Case PredefinedReportTime.Last24Hours
                    Return "Last 24 hours"
                Case PredefinedReportTime.Past48Hours
                    Return "Last 48 hours"
                Case PredefinedReportTime.Last5Minutes
                    Return "Last 5 minutes"
                Case PredefinedReportTime.Last10Minutes
                    Return "Last 10 minutes"
                Case PredefinedReportTime.Last15Minutes
                    Return "Last 15 minutes"
                Case PredefinedReportTime.Last30Minutes
                    Return "Last 30 minutes"
                Case PredefinedReportTime.Last45Minutes
                    Return "Last 45 minutes"
                Case Else
                    Return "Unknown Time Range"
            End Select
        Catch
            Return "Unknown Time Range"
        End Try
    End Function
    ''' <summary>
    ''' Builds the 22 report-window labels in display order: "Last 24 hours" first, then minute and
    ''' hour windows, then day-based ones. Each label is accepted by
    ''' getPredefinedReportTimeFromText; the "Last N months" labels that the parser also knows are
    ''' not offered here. A new array is built on each call, so callers may change it without
    ''' affecting later calls.
    ''' </summary>
    Public Function PredefinedDataTimeRangeArray() As Array
        Dim ArrayList As New ArrayList
        With ArrayList
            .Add("Last 24 hours")
            .Add("Last 5 minutes")
            .Add("Last 10 minutes")
            .Add("Last 15 minutes")
            .Add("Last 30 minutes")
            .Add("Last 45 minutes")
            .Add("Last hour")
            .Add("Last 2 hours")
            .Add("Last 3 hours")
            .Add("Last 6 hours")
            .Add("Last 12 hours")
            .Add("Last 18 hours")
            .Add("Last 48 hours")
            .Add("Today")
            .Add("Yesterday")
            .Add("Last 2 days")
            .Add("Last 7 days")
            .Add("Last 7 days Sliding")
            .Add("Last week")
            .Add("Last 14 days")
            .Add("Last 30 days")
            .Add("Last month")
        End With
        Return ArrayList.ToArray

    End Function
    ''' <summary>
    ''' Returns the 17 interval labels from "5 Min" to "10 Hour" in ascending order; each matches a
    ''' Case of getPredefinedTimeRangeFromPredefinedTimeRangeDescription, so a chosen label converts
    ''' to its own member rather than the Min5 fallback.
    ''' </summary>
    Public Function PredefinedTimeRangeArray() As Array

        Dim ArrayList As New ArrayList
        With ArrayList
            .Add("5 Min")
            .Add("10 Min")
            .Add("15 Min")
            .Add("20 Min")
            .Add("25 Min")
            .Add("30 Min")
            .Add("45 Min")
            .Add("60 Min")
            .Add("2 Hour")
            .Add("3 Hour")
            .Add("4 Hour")
            .Add("5 Hour")
            .Add("6 Hour")
            .Add("7 Hour")
            .Add("8 Hour")
            .Add("9 Hour")
            .Add("10 Hour")
        End With
        Return ArrayList.ToArray
    End Function

    ''' <summary>
    ''' Turns a predefined report window into a ReportTime holding each bound twice: as
    ''' culture-formatted text from Date.ToString, and as epoch-second integers from DateToUtc.
    ''' Every DateToUtc call passes DatabaseType.MSSQL, which skips the local-to-UTC step, so the
    ''' numbers count local clock time. Windows are computed from Date.Now, except ByDateTime_Day,
    ''' which uses the Time argument. A member without a branch returns a ReportTime with its bounds
    ''' unset; an exception returns Nothing.
    ''' </summary>
    Public Function SetPredefinedReportTime(ByVal DefinedReportTime As PredefinedReportTime, Optional ByVal Time As Date = Nothing) As ReportTime
        Try
            Dim ReportTime As New ReportTime
            If DefinedReportTime = PredefinedReportTime.Today Then
                ' Today: from midnight to 23:59:59 of the current local day, each built from the
                ' year, month and day of Date.Now.
                Dim tempFromDate As Date = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)
                Dim tempToDate As Date = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 23, 59, 59)

                ReportTime.TimeFromText = tempFromDate.ToString
                ReportTime.TimeToText = tempToDate.ToString
                ' DateToUtc takes the bound as separate month, day, short time text and year
                ' values and rebuilds the date from them; every branch below repeats this
                ' four-part call for both bounds.
                ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)
            Else

                If DefinedReportTime = PredefinedReportTime.Yesterday Then
                    ' Yesterday: both dates start as today's midnight moved back one day; the
                    ' start keeps 00:00:00 and the end is rebuilt at 23:59:59 on that same day.
                    Dim fromdate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)
                    fromdate = fromdate.AddDays(-1)
                    Dim todate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)
                    todate = todate.AddDays(-1)

                    ' Month and Day receive the short-date text here, which the Visual Basic
                    ' runtime parses back into a date under the current culture before taking the
                    ' part.
                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(todate.ToShortDateString), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last2Days Then

                    ' Last 2 days: starts at midnight two days before today and ends at 23:59:59
                    ' today, so the window covers three calendar days including today.
                    Dim fromdate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)
                    fromdate = fromdate.AddDays(-2)

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)
                ElseIf DefinedReportTime = PredefinedReportTime.Last7Days Then

                    ' Last 7 days: midnight seven days ago through 23:59:59 today, so today is
                    ' included, whereas Last14Days and Last30Days end yesterday.
                    Dim fromdate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)
                    fromdate = fromdate.AddDays(-7)
                    Dim todate = Date.Now

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), Microsoft.VisualBasic.DateAndTime.Day(fromdate), 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Microsoft.VisualBasic.DateAndTime.Day(todate), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last7DaysSliding Then
                    ' Sliding week: the end is now truncated to the whole minute and the start is
                    ' exactly seven days earlier at the same minute. Example: a call at 14:37:52
                    ' gives 14:37:00 seven days ago through 14:37:00 now.
                    Dim todate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), Microsoft.VisualBasic.DateAndTime.Hour(Date.Now), Microsoft.VisualBasic.DateAndTime.Minute(Date.Now), 0)
                    Dim fromdate = todate.AddDays(-7)
                    Dim tempFromDate As Date = fromdate
                    Dim tempToDate As Date = todate

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)
                ElseIf DefinedReportTime = PredefinedReportTime.LastWeek Then
                    ' Last week: val is the number of days from today back to this week's Monday
                    ' (Monday 0 through Sunday -6); adding -7 then reaches the Monday of the
                    ' previous week. Example: on a Wednesday val is -2, so AddDays(-9) lands on
                    ' last week's Monday, and six days later gives that week's Sunday, ending at
                    ' 23:59:59.
                    Dim val As Integer = 0
                    Dim fromdate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)

                    '  1 - monday
                    '  2 - tueday
                    '  3 - wed
                    '  4 - thu
                    '  5 - fri
                    '  6 - sat
                    '  0 - sunday
                    Select Case fromdate.DayOfWeek
                        Case DayOfWeek.Monday
                            val = 0
                        Case DayOfWeek.Tuesday
                            val = -1
                        Case DayOfWeek.Wednesday
                            val = -2
                        Case DayOfWeek.Thursday
                            val = -3
                        Case DayOfWeek.Friday
                            val = -4
                        Case DayOfWeek.Saturday
                            val = -5
                        Case DayOfWeek.Sunday
                            val = -6
                    End Select
                    fromdate = fromdate.AddDays(-7 + val)

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), Microsoft.VisualBasic.DateAndTime.Day(fromdate), 0, 0, 0)
                    Dim todate = fromdate.AddDays(6)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Microsoft.VisualBasic.DateAndTime.Day(todate), 23, 59, 59)


                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last14Days Then
                    ' Last 14 days: midnight fourteen days ago through 23:59:59 yesterday; today
                    ' is excluded.
                    Dim fromdate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)
                    fromdate = fromdate.AddDays(-14)
                    Dim todate = Date.Now
                    todate = todate.AddDays(-1)

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), Microsoft.VisualBasic.DateAndTime.Day(fromdate), 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Microsoft.VisualBasic.DateAndTime.Day(todate), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.LastMonth Then
                    ' Last month: AddMonths(-1) on now selects the previous calendar month,
                    ' including the step back into December of the prior year when called in
                    ' January, and DaysInMonth gives its last day.
                    Dim fromdate = Date.Now
                    fromdate = fromdate.AddMonths(-1)
                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), 1, 0, 0, 0)

                    Dim tempToDate As Date = New Date(Year(fromdate), Month(fromdate), Date.DaysInMonth(fromdate.Year, fromdate.Month), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)



                ElseIf DefinedReportTime = PredefinedReportTime.Past2Month Then

                    ' Past N months, here and in the next four branches: the start is day 1 of the
                    ' month N months back and the end is the last day of the previous month, so
                    ' the window holds N whole months and never the current one. Example: N = 3
                    ' called in any day of month M runs from day 1 of M-3 through the last day of
                    ' M-1 at 23:59:59.
                    Dim fromdate = Date.Now
                    fromdate = fromdate.AddMonths(-2)
                    Dim todate As Date = Date.Now
                    todate = todate.AddMonths(-1)

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), 1, 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Date.DaysInMonth(todate.Year, todate.Month), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)


                ElseIf DefinedReportTime = PredefinedReportTime.Past3Month Then

                    Dim fromdate = Date.Now
                    fromdate = fromdate.AddMonths(-3)
                    Dim todate As Date = Date.Now
                    todate = todate.AddMonths(-1)

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), 1, 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Date.DaysInMonth(todate.Year, todate.Month), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Past4Month Then

                    Dim fromdate = Date.Now
                    fromdate = fromdate.AddMonths(-4)
                    Dim todate As Date = Date.Now
                    todate = todate.AddMonths(-1)

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), 1, 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Date.DaysInMonth(todate.Year, todate.Month), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ' From this branch on, Day is passed as an Integer where DateToUtc declares a
                    ' String; the implicit conversion gives the same digits, so the numbers match
                    ' the string form used above.
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Past5Month Then

                    Dim fromdate = Date.Now
                    fromdate = fromdate.AddMonths(-5)
                    Dim todate As Date = Date.Now
                    todate = todate.AddMonths(-1)

                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), 1, 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Date.DaysInMonth(todate.Year, todate.Month), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)


                ElseIf DefinedReportTime = PredefinedReportTime.Past6Month Then
                    Dim fromdate = Date.Now
                    fromdate = fromdate.AddMonths(-6)
                    Dim todate As Date = Date.Now
                    todate = todate.AddMonths(-1)


                    Dim tempFromDate As Date = New Date(Year(fromdate), Month(fromdate), 1, 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(todate), Month(todate), Date.DaysInMonth(todate.Year, todate.Month), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last30Days Then
                    ' Last 30 days: here todate holds the date 30 days back and feeds the start,
                    ' while fromdate holds yesterday and feeds the end, giving midnight 30 days
                    ' ago through 23:59:59 yesterday.
                    Dim fromdate = New Date(Year(Date.Now), Month(Date.Now), Microsoft.VisualBasic.DateAndTime.Day(Date.Now), 0, 0, 0)
                    fromdate = fromdate.AddDays(-1)
                    Dim todate = Date.Now
                    todate = todate.AddDays(-30)


                    Dim tempFromDate As Date = New Date(Year(todate), Month(todate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(todate.ToShortDateString), 0, 0, 0)
                    Dim tempToDate As Date = New Date(Year(fromdate), Month(fromdate), Microsoft.VisualBasic.DateAndTime.Day(fromdate), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.LastHour Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    ' Last hour, and every hour and minute window below: now is truncated to the
                    ' minute, the start is that minute moved back by the window length, and the
                    ' end is the truncated now minus one second. Example: at 14:37:52 a one-hour
                    ' window runs from 13:37:00 to 14:36:59, and the two-hour one from 12:37:00.
                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddHours(-1)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+1)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)
                ElseIf DefinedReportTime = PredefinedReportTime.Last2Hours Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddHours(-2)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+2)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last3Hours Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddHours(-3)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+3)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last6Hours Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddHours(-6)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+6)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last12Hours Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddHours(-12)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+12)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last18Hours Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddHours(-18)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+18)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last24Hours Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    ' The 24-hour window ends at the same moment as the other hour windows, so it
                    ' runs from a minute yesterday to just before that minute today rather than
                    ' aligning with midnight like Today and Yesterday.
                    fromdate = fromdate.AddHours(-24)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+24)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)


                ElseIf DefinedReportTime = PredefinedReportTime.Past48Hours Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    ' The 48-hour window applies the same steps with 48 hours; at 14:37:52 it runs
                    ' from 14:37:00 two days ago to 14:36:59 today.
                    fromdate = fromdate.AddHours(-48)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)
                    fromdate = fromdate.AddHours(+48)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last5Minutes Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    ' Minute windows use the same truncate, subtract, add back and
                    ' minus-one-second steps with AddMinutes; at 14:37:52 the five-minute window
                    ' is 14:32:00 to 14:36:59.
                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddMinutes(-5)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)

                    fromdate = fromdate.AddMinutes(+5)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last10Minutes Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddMinutes(-10)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)

                    fromdate = fromdate.AddMinutes(+10)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last15Minutes Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddMinutes(-15)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)

                    fromdate = fromdate.AddMinutes(+15)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last30Minutes Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddMinutes(-30)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)

                    fromdate = fromdate.AddMinutes(+30)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)

                ElseIf DefinedReportTime = PredefinedReportTime.Last45Minutes Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date

                    fromdate = New Date(Year(Date.Now), Month(Date.Now), Date.Now.Day, Date.Now.Hour, Date.Now.Minute, 0)

                    fromdate = fromdate.AddMinutes(-45)
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), fromdate.Hour, fromdate.Minute, 0)

                    fromdate = fromdate.AddMinutes(+45)
                    fromdate = fromdate.AddSeconds(-1)
                    tempToDate = fromdate
                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)
                ElseIf DefinedReportTime = PredefinedReportTime.ByDateTime_Day Then
                    Dim fromdate As Date
                    Dim tempFromDate, tempToDate As Date
                    ' ByDateTime_Day: the whole calendar day of the Time argument, 00:00:00 to
                    ' 23:59:59. If Time is omitted it is Nothing, which for a Date is
                    ' Date.MinValue, so the window is the first day of year 1.
                    fromdate = Time
                    tempFromDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), 0, 0, 0)
                    tempToDate = New Date(Year(fromdate), Month(fromdate.ToShortDateString), Microsoft.VisualBasic.DateAndTime.Day(fromdate.ToShortDateString), 23, 59, 59)

                    ReportTime.TimeFromText = tempFromDate.ToString
                    ReportTime.TimeToText = tempToDate.ToString
                    ReportTime.TimeFrom = DateToUtc(tempFromDate.Month.ToString, tempFromDate.Day.ToString, tempFromDate.ToShortTimeString, tempFromDate.Year.ToString, DatabaseType.MSSQL)
                    ReportTime.TimeTo = DateToUtc(tempToDate.Month.ToString, tempToDate.Day.ToString, tempToDate.ToShortTimeString, tempToDate.Year.ToString, DatabaseType.MSSQL)
                End If

            End If
            Return ReportTime
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a window that starts at Time and runs forward by the chosen interval, unlike
    ''' SetPredefinedReportTime whose windows end at or before now. Besides the text and
    ''' epoch-second fields it also fills TimeFromDate and TimeToDate with the raw Date values.
    ''' Example: Time at 10:15 with Hour2 gives 10:15 to 12:15. A range with no Case leaves toTime
    ''' at its default Date value; any exception returns Nothing.
    ''' </summary>
    Public Function SetPredefinedTimeRange(ByVal DefinedtimeRange As PredefinedTimeRange, Optional ByVal Time As Date = Nothing) As ReportTime

        Try
            Dim fromTime As Date = Time
            Dim ReportTime As New ReportTime
            Dim toTime As Date
            Select Case DefinedtimeRange
                Case PredefinedTimeRange.Min5
                    toTime = fromTime.AddMinutes(5)
                Case PredefinedTimeRange.Min10
                    toTime = fromTime.AddMinutes(10)
                Case PredefinedTimeRange.Min15
                    toTime = fromTime.AddMinutes(15)
                Case PredefinedTimeRange.Min20
                    toTime = fromTime.AddMinutes(20)
                Case PredefinedTimeRange.Min25
                    toTime = fromTime.AddMinutes(25)
                Case PredefinedTimeRange.Min30
                    toTime = fromTime.AddMinutes(30)
                Case PredefinedTimeRange.Min45
                    toTime = fromTime.AddMinutes(45)
                Case PredefinedTimeRange.Min60
                    toTime = fromTime.AddMinutes(60)
                Case PredefinedTimeRange.Hour2
                    toTime = fromTime.AddHours(2)
                Case PredefinedTimeRange.Hour3
                    toTime = fromTime.AddHours(3)
                Case PredefinedTimeRange.Hour4
                    toTime = fromTime.AddHours(4)
                Case PredefinedTimeRange.Hour5
                    toTime = fromTime.AddHours(5)
                Case PredefinedTimeRange.Hour6
                    toTime = fromTime.AddHours(6)
                Case PredefinedTimeRange.Hour7
                    toTime = fromTime.AddHours(7)
                Case PredefinedTimeRange.Hour8
                    toTime = fromTime.AddHours(8)
                Case PredefinedTimeRange.Hour9
                    toTime = fromTime.AddHours(9)
                Case PredefinedTimeRange.Hour10
                    toTime = fromTime.AddHours(10)
            End Select

            ReportTime.TimeFromText = fromTime.ToString
            ReportTime.TimeToText = toTime.ToString
            ' The epoch-second fields go through DateToUtc with MSSQL, so, as in
            ' SetPredefinedReportTime, they count local clock time without a UTC conversion.
            ReportTime.TimeFrom = DateToUtc(fromTime.Month.ToString, fromTime.Day.ToString, fromTime.ToShortTimeString, fromTime.Year.ToString, DatabaseType.MSSQL)
            ReportTime.TimeTo = DateToUtc(toTime.Month.ToString, toTime.Day.ToString, toTime.ToShortTimeString, toTime.Year.ToString, DatabaseType.MSSQL)
            ReportTime.TimeToDate = toTime
            ReportTime.TimeFromDate = fromTime

            Return ReportTime
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a window length in seconds for the four members that have a Case: Last10Minutes 600,
    ''' Last12Hours 43200, Last24Hours 86400 and Last30Days 2592000. Any other member leaves the
    ''' TimeSpan at zero and returns 0.
    ''' </summary>
    Public Function setPredefinedReportTimeAsSeconds(ByVal DefinedReportTime As PredefinedReportTime) As Int64

        Try
            Dim tempTimeSpan As TimeSpan
            Select Case DefinedReportTime
                Case PredefinedReportTime.Last10Minutes
                    tempTimeSpan = New TimeSpan(0, 10, 0)
                Case PredefinedReportTime.Last12Hours
                    tempTimeSpan = New TimeSpan(12, 0, 0)
                Case PredefinedReportTime.Last24Hours
                    tempTimeSpan = New TimeSpan(24, 0, 0)
                Case PredefinedReportTime.Last30Days
                    ' The five-argument constructor reads days, hours, minutes, seconds and
                    ' milliseconds, so this is 30 days, not 30 hours.
                    tempTimeSpan = New TimeSpan(30, 0, 0, 0, 0)
            End Select

            setPredefinedReportTimeAsSeconds = tempTimeSpan.TotalSeconds
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Expresses the same window in hundredths of a second by multiplying the seconds by 100, the
    ''' unit the timetick formatters above take; Last24Hours gives 8640000. Members without a Case
    ''' give 0.
    ''' </summary>
    Public Function setPredefinedReportTimeAsSystemUptime(ByVal DefinedReportTime As PredefinedReportTime) As Int64
        Try
            setPredefinedReportTimeAsSystemUptime = setPredefinedReportTimeAsSeconds(DefinedReportTime) * 100
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Same four Cases as setPredefinedReportTimeAsSeconds, returned in milliseconds: Last10Minutes
    ''' gives 600000 and Last30Days 2592000000; all other members give 0.
    ''' </summary>
    Public Function setPredefinedReportTimeAsMilliSeconds(ByVal DefinedReportTime As PredefinedReportTime) As Int64

        Try
            Dim tempTimeSpan As TimeSpan
            Select Case DefinedReportTime
                Case PredefinedReportTime.Last10Minutes
                    tempTimeSpan = New TimeSpan(0, 10, 0)
                Case PredefinedReportTime.Last12Hours
                    tempTimeSpan = New TimeSpan(12, 0, 0)
                Case PredefinedReportTime.Last24Hours
                    tempTimeSpan = New TimeSpan(24, 0, 0)
                Case PredefinedReportTime.Last30Days
                    tempTimeSpan = New TimeSpan(30, 0, 0, 0, 0)
            End Select

            setPredefinedReportTimeAsMilliSeconds = tempTimeSpan.TotalMilliseconds
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Returns the 48 half-hour labels from "00:00" to "23:30" as a fresh array on each call.
    ''' </summary>
    Public Function DateTimeRangesArray() As Array
        Dim ArrayList As New ArrayList
        With ArrayList
            .Add("00:00")
            .Add("00:30")
            .Add("01:00")
            .Add("01:30")
            .Add("02:00")
            .Add("02:30")
            .Add("03:00")
            .Add("03:30")
            .Add("04:00")
            .Add("04:30")
            .Add("05:00")
            .Add("05:30")
            .Add("06:00")
            .Add("06:30")
            .Add("07:00")
            .Add("07:30")
            .Add("08:00")
            .Add("08:30")
            .Add("09:00")
            .Add("09:30")
            .Add("10:00")
            .Add("10:30")
            .Add("11:00")
            .Add("11:30")
            .Add("12:00")
            .Add("12:30")
            .Add("13:00")
            .Add("13:30")
            .Add("14:00")
            .Add("14:30")
            .Add("15:00")
            .Add("15:30")
            .Add("16:00")
            .Add("16:30")
            .Add("17:00")
            .Add("17:30")
            .Add("18:00")
            .Add("18:30")
            .Add("19:00")
            .Add("19:30")
            .Add("20:00")
            .Add("20:30")
            .Add("21:00")
            .Add("21:30")
            .Add("22:00")
            .Add("22:30")
            .Add("23:00")
            .Add("23:30")
        End With
        Return ArrayList.ToArray
    End Function
    ''' <summary>
    ''' Packs a dotted four-part address into one integer by weighting the parts 256^3, 256^2, 256
    ''' and 1. Example: parts 1, 2, 3 and 4 give 16777216 + 131072 + 768 + 4 = 16909060. Input
    ''' without exactly four parts returns 0; a part that is not a number makes the implicit
    ''' string-to-number conversion throw, and the function returns -1.
    ''' </summary>
    Public Function INET_ATON(ByVal ipaddress As String) As Int64
        Try
            Dim tempsplit() As String
            Dim tempLongip As Int64
            ' Split on dots; UBound of 3 means the array has exactly four elements.
            tempsplit = Split(ipaddress, ".")
            If UBound(tempsplit) = 3 Then
                ' The string parts are converted to numbers implicitly by the arithmetic, and the
                ' total is kept in an Int64, so the largest four-part value, 4294967295, fits.
                tempLongip = (tempsplit(0) * 16777216) + (tempsplit(1) * 65536) + (tempsplit(2) * 256) + tempsplit(3)
                Return tempLongip
            End If
            Return 0
        Catch
            Return -1
        End Try
    End Function
    Public Function INET_NTOA(ByVal Longip As Int64) As String
        Try
            Dim tempstring As String
            tempstring = ""
            For i = 1 To 4
                ' The power is computed in Double and Int takes the whole part, which for
                ' non-negative inputs is the integer quotient.
                Dim n As Int64 = Int((Longip) / (256 ^ (4 - i)))
                Longip = Longip - (n * (256 ^ (4 - i)))
                If n > 255 Then
                    Err.Raise(vbObjectError + 1)
                End If
                If i = 1 Then
                    ' The first part is written without a leading dot; each later part is appended
                    ' after one.
                    tempstring = n
                Else
                    tempstring = tempstring & "." & n
                End If
            Next
            Return tempstring
        Catch
            Return "-1"
        End Try
    End Function
    ''' <summary>
    ''' Adds the given seconds to the Unix epoch; no time zone adjustment is made, so the Date reads
    ''' in whatever zone the seconds were counted in. Example: 86400 gives midnight on the day after
    ''' the epoch. A result outside the Date range makes DateAdd throw and returns Date.MinValue.
    ''' </summary>
    Public Function UTCtoDateTime(ByVal EvtSeconds As Long) As Date
        Try
            Dim t As Date
            t = DateAdd("s", EvtSeconds, #1/1/1970#)
            Return t
        Catch
            Return Date.MinValue
        End Try
    End Function
    ''' <summary>
    ''' Reads a compact timestamp by fixed positions: four digits of year, then two each of month,
    ''' day, hour, minute and second, 14 characters in all. Anything after the 14th character, such
    ''' as a trailing zone letter, is ignored and no zone conversion is done. A null or empty string
    ''' gives Date.MinValue, and so does a string that is too short, non-numeric or out of range,
    ''' through the Catch.
    ''' </summary>
    Public Function ZuluTimeToDatetime(ByVal Zulutime As String) As Date
        Try
            If Not String.IsNullOrEmpty(Zulutime) Then
                Dim year As Integer = Zulutime.Substring(0, 4)
                Dim month As Integer = Zulutime.Substring(4, 2)
                Dim day As Integer = Zulutime.Substring(6, 2)
                Dim hour As Integer = Zulutime.Substring(8, 2)
                Dim minut As Integer = Zulutime.Substring(10, 2)
                Dim sec As Integer = Zulutime.Substring(12, 2)
                Return New Date(year, month, day, hour, minut, sec)
            End If
            Return Date.MinValue
        Catch ex As Exception
            Return Date.MinValue
        End Try
    End Function
    ''' <summary>
    ''' Converts a local date given as month, day, time text and year into seconds since the Unix
    ''' epoch. It counts whole seconds from the epoch to the date's midnight and adds the seconds
    ''' since midnight read from the long time string. Only DatabaseType.MYSQL converts the local
    ''' time to UTC first; the default MSSQL counts the clock value as given. Example: the epoch day
    ''' at 00:01:30 gives 0 + 90 = 90.
    ''' </summary>
    Public Function DateToUtc(ByVal inMonth As String, ByVal inDay As String, ByVal inTime As String, ByVal inYear As String, Optional LocalDatabaseType As DatabaseType = DatabaseType.MSSQL) As Integer
        ' Hour, Minute and Second parse inTime as time text, so the short time string of the
        ' current culture is accepted; the Date constructor then checks the parts and throws on
        ' invalid values, and since no error handler is active yet, that exception reaches the
        ' caller.
        Dim tempDate As New Date(inYear, inMonth, inDay, Microsoft.VisualBasic.DateAndTime.Hour(inTime), Microsoft.VisualBasic.DateAndTime.Minute(inTime), Microsoft.VisualBasic.DateAndTime.Second(inTime))
        If LocalDatabaseType = DatabaseType.MYSQL Then
            tempDate = tempDate.ToUniversalTime
        End If

        Dim tempReturnSecDate As String

        Dim tempReturnTime As String
        Dim ReturnSec As New Date(1970, 1, 1)
        Dim ReturnDate As New Date(tempDate.Year, tempDate.Month, tempDate.Day)

        ' Resume Next covers only the two DateDiff calls; On Error GoTo 0 then restores normal
        ' exception flow for the addition and the return.
        On Error Resume Next
        tempReturnSecDate = DateDiff("s", ReturnSec, ReturnDate)

        ' DateDiff in seconds from midnight to the long time string gives the seconds since
        ' midnight; the long time form includes seconds, so nothing below a minute is lost at this
        ' step.
        tempReturnTime = DateDiff("s", "00:00:00", tempDate.ToLongTimeString)

        On Error GoTo 0
        Dim tempReturnVal As Int64
        tempReturnVal = CLng(tempReturnSecDate) + CLng(tempReturnTime)
        Return tempReturnVal
    End Function
    ''' <summary>
    ''' Same epoch-second computation as DateToUtc but takes a Date directly and returns Int64. With
    ''' MYSQL the value is treated as local time and converted to UTC first; otherwise it is counted
    ''' as given. Example: a Date one day and one hour after the epoch gives 86400 + 3600 = 90000.
    ''' </summary>
    Public Function DateTimeToUtc(ByVal utcdatetime As Date, Optional LocalDatabaseType As DatabaseType = DatabaseType.MSSQL) As Int64
        If LocalDatabaseType = DatabaseType.MYSQL Then
            utcdatetime = utcdatetime.ToUniversalTime
        End If

        Dim tempReturnSecDate As Int64
        Dim tempReturnTime As Int64
        Dim ReturnSec As New Date(1970, 1, 1)
        Dim ReturnDate As New Date(utcdatetime.Year, utcdatetime.Month, utcdatetime.Day)

        On Error Resume Next
        tempReturnSecDate = DateDiff("s", ReturnSec, ReturnDate)
        tempReturnTime = DateDiff("s", "00:00:00", utcdatetime.ToLongTimeString)

        On Error GoTo 0
        Dim tempReturnVal As Int64
        tempReturnVal = tempReturnSecDate + tempReturnTime
        Return tempReturnVal
    End Function
    ''' <summary>
    ''' Adds the seconds to the Unix epoch and returns the value as text in FormatDateTime's
    ''' GeneralDate style for the current culture. There is no error handling, so a value outside
    ''' the Date range throws to the caller.
    ''' </summary>
    Function UTCtoDate(ByVal EvtSeconds As Long) As String
        Dim t As Date
        t = DateAdd("s", EvtSeconds, #1/1/1970#)
        UTCtoDate = Format(t, "Short Date") & " " & Format(t, "Long Time")
        UTCtoDate = FormatDateTime(t, DateFormat.GeneralDate)

    End Function

    ''' <summary>
    ''' Casts an integer to MonitorType without checking that it names a defined member, so any
    ''' integer comes back as an enum value, possibly one with no name.
    ''' </summary>
    Public Function MonitorTypeFromInt(ByVal MonType As Integer) As MonitorType
        Try
            MonitorTypeFromInt = CType(MonType, MonitorType)
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Casts an integer to MonitorAgentType the same way, with no check that the value is a defined
    ''' member.
    ''' </summary>
    Public Function MonitorAgentTypeFromInt(ByVal MonAgentType As Integer) As MonitorAgentType
        Try
            MonitorAgentTypeFromInt = CType(MonAgentType, MonitorAgentType)
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Maps numeric service-control return codes 0 to 24 to their descriptions; any other code
    ''' returns Nothing, so callers that display the result must handle a missing string.
    ''' </summary>
    Public Function WMIWindowsServiceReturnCode(ByVal ReturnCode As Integer) As String

        Try
            Select Case ReturnCode
                Case 0
                    WMIWindowsServiceReturnCode = "Success"
                    Exit Function
                Case 1
                    WMIWindowsServiceReturnCode = "Not Supported"
                    Exit Function
                Case 2
                    WMIWindowsServiceReturnCode = "Access(Denied)"
                    Exit Function
                Case 3
                    WMIWindowsServiceReturnCode = "Dependent Services Running"
                    Exit Function
                Case 4
                    WMIWindowsServiceReturnCode = "Invalid Service Control"
                    Exit Function
                Case 5
                    WMIWindowsServiceReturnCode = "Service Cannot Accept Control"
                    Exit Function
                Case 6
                    WMIWindowsServiceReturnCode = "Service(Not Active)"
                    Exit Function
                Case 7
                    WMIWindowsServiceReturnCode = "Service Request Timeout"
                    Exit Function
                Case 8
                    WMIWindowsServiceReturnCode = "Unknown Failure"
                    Exit Function
                Case 9
                    WMIWindowsServiceReturnCode = "Path Not Found"
                    Exit Function
                Case 10
                    WMIWindowsServiceReturnCode = "Service Already Running"
                    Exit Function
                Case 11
                    WMIWindowsServiceReturnCode = "Service Database Locked"
                    Exit Function
                Case 12
                    WMIWindowsServiceReturnCode = "Service Dependency Deleted"
                    Exit Function
                Case 13
                    WMIWindowsServiceReturnCode = "Service Dependency Failure"
                    Exit Function
                Case 14
                    WMIWindowsServiceReturnCode = "ServiceDisabled"
                    Exit Function
                Case 15
                    WMIWindowsServiceReturnCode = "Service Logon Failure"
                    Exit Function
                Case 16
                    WMIWindowsServiceReturnCode = "Service Marked For Deletion"
                    Exit Function
                Case 17
                    WMIWindowsServiceReturnCode = "Service No Thread"
                    Exit Function
                Case 18
                    WMIWindowsServiceReturnCode = "Status Circular Dependency"
                    Exit Function
                Case 19
                    WMIWindowsServiceReturnCode = "Status Duplicate Name"
                    Exit Function
                Case 20
                    WMIWindowsServiceReturnCode = "Status Invalid Name"
                    Exit Function
                Case 21
                    WMIWindowsServiceReturnCode = "Status Invalid Parameter"
                    Exit Function
                Case 22
                    WMIWindowsServiceReturnCode = "Status Invalid Service Account"
                    Exit Function
                Case 23
                    WMIWindowsServiceReturnCode = "Status Service Exists"
                    Exit Function
                Case 24
                    WMIWindowsServiceReturnCode = "Service Already Paused"
                    Exit Function
                Case Else
                    WMIWindowsServiceReturnCode = Nothing
                    Exit Function
            End Select
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Replaces the six Danish letters listed above with their HTML named entities, lower and upper
    ''' case separately; all other characters are left as they are. Nothing or an empty string is
    ''' returned as passed.
    ''' </summary>
    Public Function ToDanish(ByVal Message As String) As String
        'æ = &aelig; 
        'Æ = &AElig;
        'ø = &oslash; 
        'Ø = &Oslash;
        'å = &aring; 
        'Å = &Aring;
        Try
            If Not String.IsNullOrEmpty(Message) Then
                Message = Message.Replace("æ", "&aelig;")
                Message = Message.Replace("Æ", "&AElig;")

                Message = Message.Replace("ø", "&oslash;")
                Message = Message.Replace("Ø", "&Oslash;")

                Message = Message.Replace("å", "&aring;")
                Message = Message.Replace("Å", "&Aring;")

            End If
            Return Message
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Turns each HTML numeric reference &amp;#34; back into a literal double quote. A Nothing
    ''' input makes Replace throw, and the Catch returns that same Nothing.
    ''' </summary>
    Public Function RemoveSlash(ByVal Message As String) As String
        Try
            Message = Message.Replace("&#34;", """")
            Return Message
        Catch
            Return Message
        End Try
    End Function
    ''' <summary>
    ''' Linear search for the first DataBucket whose Key equals the given key; Nothing entries in
    ''' the list are skipped. With duplicate keys the earliest in list order wins. No match returns
    ''' Nothing, and so does a Nothing list, whose enumeration throws into the Catch.
    ''' </summary>
    Public Function DataBucketKeyExist(ByVal BucketList As List(Of DataBucket), ByVal Key As String) As DataBucket
        Try
            For Each TempBucket As DataBucket In BucketList
                If Not IsNothing(TempBucket) Then
                    If TempBucket.Key = Key Then
                        Return TempBucket
                    End If
                End If
            Next
            Return Nothing
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps fibre type codes 1 to 6 to their names; any other code gives "Unknown Type".
    ''' </summary>
    Public Function SNMP_ifFibreType_TpStr(ByVal Status As Integer) As String
        Try
            Select Case Status
                Case 1
                    Return "other"
                Case 2
                    Return "GBIC"
                Case 3
                    Return "copperInterCabinet"
                Case 4
                    Return "copperIntraCabinet"
                Case 5
                    Return "fiberShortWave"
                Case 6
                    Return "fiberLongWave"
                Case Else
                    Return "Unknown Type"
            End Select
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Interface administrative status: 1 up, 2 down, 3 testing; any other value reads "No status".
    ''' </summary>
    Public Function SNMP_IfAdminStatus_ToStr(ByVal Status As Integer) As String
        Try
            Select Case Status
                Case 1
                    Return "up"
                Case 2
                    Return "down"
                Case 3
                    Return "testing"
                Case Else
                    Return "No status"
            End Select
        Catch
            Return "No status"
        End Try
    End Function

    ''' <summary>
    ''' Operational status adds codes 4 to 7 (unknown, dormant, notPresent, lowerLayerDown) to the
    ''' three administrative values; codes outside 1 to 7 read "No status".
    ''' </summary>
    Public Function SNMP_IfOperStatus_ToStr(ByVal Status As Integer) As String
        Try
            Select Case Status
                Case 1
                    Return "up"
                Case 2
                    Return "down"
                Case 3
                    Return "testing"
                Case 4
                    Return "unknown"
                Case 5
                    Return "dormant"
                Case 6
                    Return "notPresent"
                Case 7
                    Return "lowerLayerDown"
                Case Else
                    Return "No status"
            End Select
        Catch
            Return "No status"
        End Try
    End Function

    ''' <summary>
    ''' Encrypts text with a key derived from pass: the MD5 digest of the pass's ASCII bytes is
    ''' copied into a 32-byte array used as the Rijndael key, and the UTF-8 bytes of input are
    ''' transformed in ECB mode with the class's default block size and padding. The ciphertext is
    ''' returned as Base64. AES_Decrypt repeats the same key steps, so the same pass must be given
    ''' there. Any exception returns Nothing.
    ''' </summary>
    Public Function AES_Encrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New RijndaelManaged
        Dim Hash_AES As New MD5CryptoServiceProvider
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(ASCIIEncoding.ASCII.GetBytes(pass))
            ' The key bytes come from two copies of the same 16-byte digest; AES_Decrypt must
            ' build them identically, or decryption of this output fails.
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = CipherMode.ECB
            Dim AESEncrypter As ICryptoTransform = AES.CreateEncryptor
            Dim Buffer As Byte() = Encoding.UTF8.GetBytes(input)
            AES_Encrypt = Convert.ToBase64String(AESEncrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reverses AES_Encrypt: Base64-decodes input, rebuilds the same key from pass, decrypts in ECB
    ''' mode and reads the bytes as UTF-8. Bad Base64, a Nothing input, or a wrong pass, which
    ''' normally fails the padding check, all land in the Catch and return Nothing.
    ''' </summary>
    Public Function AES_Decrypt(ByVal input As String, ByVal pass As String) As String
        Dim AES As New System.Security.Cryptography.RijndaelManaged
        Dim Hash_AES As New System.Security.Cryptography.MD5CryptoServiceProvider
        Try
            Dim hash(31) As Byte
            Dim temp As Byte() = Hash_AES.ComputeHash(System.Text.ASCIIEncoding.ASCII.GetBytes(pass))
            Array.Copy(temp, 0, hash, 0, 16)
            Array.Copy(temp, 0, hash, 15, 16)
            AES.Key = hash
            AES.Mode = Security.Cryptography.CipherMode.ECB
            Dim AESDecrypter As System.Security.Cryptography.ICryptoTransform = AES.CreateDecryptor
            Dim Buffer As Byte() = Convert.FromBase64String(input)
            AES_Decrypt = System.Text.Encoding.UTF8.GetString(AESDecrypter.TransformFinalBlock(Buffer, 0, Buffer.Length))
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Decodes Base64 text to a UTF-8 string. A decoded value of exactly two spaces and an empty
    ''' decode both come back as an empty string. Invalid Base64 or a Nothing argument throws into
    ''' the empty Catch, so the function then returns Nothing rather than an empty string.
    ''' </summary>
    Public Function Base64Decode(ByVal Base64Data As String) As String
        Dim tempByteData() As Byte
        Try
            tempByteData = Convert.FromBase64String(Base64Data)

            Dim TempBase64Decode As String = System.Text.Encoding.UTF8.GetString(tempByteData)

            If TempBase64Decode = "  " Then
                Return ""
            End If

            If Not String.IsNullOrEmpty(TempBase64Decode) Then
                Return TempBase64Decode
            End If
            Return ""

        Catch
        End Try
    End Function


    ''' <summary>
    ''' Writes each byte as two upper-case hex digits joined by colons. Example: bytes 0, 26 and 43
    ''' give "00:1A:2B". Hex returns a single digit for values below 16, hence the zero padding. A
    ''' Nothing array gives an empty string, and so does an empty array.
    ''' </summary>
    Public Function ByteToMacAddress(ByVal Mac As Byte()) As String
        Dim tempReturn As String = ""
        Dim tempoct As String
        Try
            If IsNothing(Mac) = False Then
                For Each oct As Byte In Mac
                    tempoct = Conversion.Hex(oct)
                    If tempoct.Length <> 2 Then
                        tempoct = "0" & tempoct
                    End If
                    tempReturn &= tempoct & ":"
                Next
                tempReturn = RTrim(tempReturn)
                If Len(tempReturn) > 0 Then
                    ' Removes the trailing colon that the loop leaves after the last byte.
                    tempReturn = Left(tempReturn, Len(tempReturn) - 1)
                End If
                Return tempReturn
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' One generator for all calls: a new one each call is seeded from the clock, so calls close
    ' together would get the same number.
    Private ReadOnly RandomGenerator As New Random()

    ''' <summary>
    ''' Returns a number from Low up to but not including High, drawn from the shared generator
    ''' under SyncLock because a Random instance must not be used from several threads at once. Low
    ''' equal to High returns Low; Low greater than High throws ArgumentOutOfRangeException, which
    ''' the Catch turns into 0.
    ''' </summary>
    Public Function getRandomInt(ByVal Low As Integer, ByVal High As Integer) As Integer
        Try
            Dim randomNumber As Int32
            SyncLock RandomGenerator
                randomNumber = RandomGenerator.Next(Low, High)
            End SyncLock
            Return randomNumber
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Same hex-and-colon formatting as ByteToMacAddress but without its Nothing check: a Nothing
    ''' array throws in the loop and the Catch gives "". tempReturn starts unassigned and &amp;=
    ''' treats that as an empty string on the first byte; for an empty array the loop never runs and
    ''' Nothing is returned.
    ''' </summary>
    Public Function SNMPOctetToMAC(ByVal OctetRaw As Byte()) As String
        Dim tempReturn As String
        Dim tempoct As String
        Try
            For Each oct As Byte In OctetRaw
                tempoct = Conversion.Hex(oct)
                If tempoct.Length <> 2 Then
                    tempoct = "0" & tempoct
                End If
                tempReturn &= tempoct & ":"
            Next
            tempReturn = RTrim(tempReturn)
            If Len(tempReturn) > 0 Then
                tempReturn = Left(tempReturn, Len(tempReturn) - 1)
            End If
            Return tempReturn
        Catch
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Extracts the trailing components of a dotted OID and writes them as a colon-separated hex
    ''' MAC. After an optional leading dot is removed, the first 23 characters are discarded
    ''' whatever they are, and each remaining decimal part is converted to hex with zero padding, so
    ''' a remainder of 0.26.43 gives "00:1A:2B". A string shorter than 23 characters makes Right
    ''' throw and returns an empty string.
    ''' </summary>
    Public Function SNMPOIDToMAC(ByVal OID As String) As String
        Try
            Dim tempValue As String = ""
            If OID.StartsWith(".") Then
                OID = Microsoft.VisualBasic.Right(OID, OID.Length - 1)
            End If
            OID = Microsoft.VisualBasic.Right(OID, OID.Length - 23)
            Dim octs() As String
            octs = Split(OID, ".")
            Dim octcount As Integer = 0
            For Each oct As String In octs
                ' Hex is given the string part and converts it to a number first, so a non-numeric
                ' or empty part throws and the whole result becomes an empty string.
                Dim tempoct As String = Conversion.Hex(octs(octcount))
                If tempoct.Length <> 2 Then
                    tempoct = "0" & tempoct
                End If
                tempValue &= tempoct & ":"
                octcount += 1
            Next
            If Not String.IsNullOrEmpty(tempValue) Then
                tempValue = Microsoft.VisualBasic.Left(tempValue, tempValue.Length - 1)
            End If

            Return tempValue
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Like SNMPOIDToMAC but converts every component of the OID, with no prefix removed, so
    ''' "0.26.43" or ".0.26.43" gives "00:1A:2B". A non-numeric or empty part makes the whole result
    ''' empty.
    ''' </summary>
    Public Function OIDToMAC(ByVal OID As String) As String
        Try
            Dim tempValue As String = ""
            If OID.StartsWith(".") Then
                OID = Microsoft.VisualBasic.Right(OID, OID.Length - 1)
            End If
            Dim octs() As String
            octs = Split(OID, ".")
            Dim octcount As Integer = 0
            For Each oct As String In octs
                Dim tempoct As String = Conversion.Hex(octs(octcount))
                If tempoct.Length <> 2 Then
                    tempoct = "0" & tempoct
                End If
                tempValue &= tempoct & ":"
                octcount += 1
            Next
            If Not String.IsNullOrEmpty(tempValue) Then
                tempValue = Microsoft.VisualBasic.Left(tempValue, tempValue.Length - 1)
            End If

            Return tempValue

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Inverse of OIDToMAC: splits on colons and writes each hex pair as a decimal component joined
    ''' by dots, so "00:1A:2B" gives "0.26.43". A leading colon is removed first. Convert.ToInt32
    ''' with base 16 accepts upper or lower case; a part that is not hex, or a Nothing MAC, makes
    ''' the result an empty string.
    ''' </summary>
    Public Function MACtoOID(ByVal MAC As String) As String
        Try
            Dim tempValue As String = ""
            If MAC.StartsWith(":") = True Then
                MAC = Microsoft.VisualBasic.Right(MAC, MAC.Length - 1)
            End If
            Dim octs() As String
            octs = Split(MAC, ":")
            For count As Integer = 0 To octs.Length - 1
                Dim val As String = Convert.ToInt32(octs(count), 16).ToString
                tempValue &= val & "."
            Next
            If Not String.IsNullOrEmpty(tempValue) Then
                tempValue = Microsoft.VisualBasic.Left(tempValue, tempValue.Length - 1)
            End If

            Return tempValue
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Copies the password into a new SecureString one character at a time. An empty password gives
    ''' an empty SecureString; a Nothing password makes Length throw, and the Catch also returns the
    ''' empty SecureString.
    ''' </summary>
    Public Function ConvertPasswordToSecureString(ByVal Password As String) As SecureString
        Dim ss As New SecureString
        Try

            If Password.Length > 0 Then
                For Each c As Char In Password.ToCharArray
                    ss.AppendChar(c)
                Next

            End If
            Return ss
        Catch ex As Exception
            Return ss
        End Try
    End Function

    ''' <summary>
    ''' Maps each monitor type to its upper-case tag string. Two pairs are easy to confuse: Custom
    ''' yields "SNMPMONITOR", and GlobalServiceMonitor yields "SERVICESMONITOR" while ServiceMonitor
    ''' yields "SERVICEMONITOR". Several tags end in STATUS, READING or READINGMON instead of
    ''' MONITOR. A type with no Case returns Nothing.
    ''' </summary>
    Public Function MonTypeToEventTag(ByVal MonType As PelbeVel.MonitorType) As String
        Try
            Select Case MonType
                Case MonitorType.CPU
                    Return "CPUMONITOR"
                Case MonitorType.Custom
                    Return "SNMPMONITOR"
                Case MonitorType.Memory
                    Return "MEMORYMONITOR"
                Case MonitorType.VirtualMemory
                    Return "VIRTUALMEMORYMONITOR"
                Case MonitorType.Process
                    Return "PROCESSMONITOR"
                Case MonitorType.Storage
                    Return "STORAGEMONITOR"
                Case MonitorType.ProcessCount
                    Return "PROCESSCOUNTMONITOR"
                Case MonitorType.ServiceMonitor
                    Return "SERVICEMONITOR"
                Case MonitorType.HTTPMon
                    Return "HTTPMONITOR"
                Case MonitorType.HTTPSMon
                    Return "HTTPSMONITOR"
                Case MonitorType.TCPMon
                    Return "TCPMONITOR"
                Case MonitorType.ICMPMon
                    Return "ICMPMONITOR"
                Case MonitorType.LDAPMon
                    Return "LDAPMONITOR"
                Case MonitorType.FTPMon
                    Return "FTPMONITOR"
                Case MonitorType.FileCountMon
                    Return "FILECOUNTMONITOR"
                Case MonitorType.DHCPScopeMon
                    Return "DHCPSCOPEMONITOR"
                Case MonitorType.DHCPFailoverStatusMon
                    Return "DHCPFAILOVERSTATUSMONITOR"
                Case MonitorType.CustomCommandLine
                    Return "CUSTOMCMDMONITOR"
                Case MonitorType.FileExistMon
                    Return "FILEEXISTMONITOR"
                Case MonitorType.FileLastModified
                    Return "FILELASTMODIFIEDMONITOR"
                Case MonitorType.GlobalServiceMonitor
                    Return "SERVICESMONITOR"
                Case MonitorType.IMAP4Mon
                    Return "IMAP4MONITOR"
                Case MonitorType.ODBCMon
                    Return "ODBCMONITOR"
                Case MonitorType.POP3Mon
                    Return "POP3MONITOR"
                Case MonitorType.SMTPMon
                    Return "SMTPMONITOR"
                Case MonitorType.UDPMon
                    Return "UDPMONITOR"
                Case MonitorType.PagefileMemory
                    Return "PAGEFILEMONITOR"
                Case MonitorType.HTTPSCertMon
                    Return "HTTPSCERTMONITOR"
                Case MonitorType.LDAPSCertMon
                    Return "LDAPSCERTMONITOR"
                Case MonitorType.SMTPSCertMon
                    Return "SMTPSCERTMONITOR"
                Case MonitorType.VMClusterStatusMon
                    Return "VMCLUSTERSTATUSMONITOR"
                Case MonitorType.VMDatacenterStatusMon
                    Return "VMDATACENTERSTATUSMONITOR"
                Case MonitorType.VMHostHardwareHealthStatusMon
                    Return "VMHOSTHARDWAREHEALTHSTATUS"
                Case MonitorType.HTTPJSONMon
                    Return "HTTPJSONMONITOR"
                Case MonitorType.HWHArrayMon
                    Return "HWHARRAYMONITOR"
                Case MonitorType.HWHChassisMon
                    Return "HWHCHASSISMONITOR"
                Case MonitorType.HWHCPUMon
                    Return "HWHCPUMONITOR"
                Case MonitorType.HWHDiskMon
                    Return "HWHDISKMONITOR"
                Case MonitorType.HWHFanMon
                    Return "HWHFANMONITOR"
                Case MonitorType.HWHMemMon
                    Return "HWHMEMMONITOR"
                Case MonitorType.HWHPSUMon
                    Return "HWHPSUMONITOR"
                Case MonitorType.HWHTempMon
                    Return "HWHTEMPMONITOR"
                Case MonitorType.HWHVoltageMon
                    Return "HWHVOLTAGEMONITOR"
                Case MonitorType.RedfishChassisHealthStatusMon
                    Return "REDFISHCHASSISHEALTHSTATUS"
                Case MonitorType.RedfishChassisHealthRollupStatusMon
                    Return "REDFISHCHASSISHEALTHROLLUPSTATUS"
                Case MonitorType.RedfishTempHealthStatusMon
                    Return "REDFISHTHERMALTEMPHEALTHSTATUS"
                Case MonitorType.RedfishThermalSubsystemTempReadingMon
                    Return "REDFISHTHERMALTEMPREADINGMON"
                Case MonitorType.RedfishThermalSubsystemTempHealthStatusMon
                    Return "REDFISHTHERMALSUBSYSTEMTEMPHEALTHSTATUS"
                Case MonitorType.RedfishFanHealthStateMon
                    Return "REDFISHTHERMALFANHEALTHSTATUS"
                Case MonitorType.RedfishFanReadingMon
                    Return "REDFISHTHERMALFANREADINGMON"
                Case MonitorType.RedfishThermalSubsystemFanHealthStatusMon
                    Return "REDFISHTHERMALSUBSYSTEMFANHEALTHSTATUS"
                Case MonitorType.RedfishThermalSubsystemFanHealthReadingMon
                    Return "REDFISHTHERMALSUBSYSTEMFANREADINGMON"
                Case MonitorType.RedfishSystemHealthStatusMon
                    Return "REDFISHCOMPUTERSYSTEMHEALTHSTATUS"
                Case MonitorType.RedfishSystemHealthRollupStatusMon
                    Return "REDFISHCOMPUTERSYSTEMHEALTHROLLUPSTATUS"
                Case MonitorType.RedfishChassisPowerSupplyHealthStatusMon
                    Return "REDFISHCHASSISPOWERSUPPLYHEALTHSTATUS"
                Case MonitorType.RedfishChassisPowerSubsystemPowerSupplyHealthStatusMon
                    Return "REDFISHCHASSISSUBSYSTEMPOWERSUPPLYHEALTHSTATUS"
                Case MonitorType.RedfishPowerDistributionPDUPowerSensorReading
                    Return "REDFISHPOWERDISTRIBUTIONPDUPOWERSENSORREADING"
                Case MonitorType.RedfishSystemMemoryHealthStatusMon
                    Return "REDFISHSYSTEMSMEMORYHEALTHSTATUS"
                Case MonitorType.RedfishSystemMemoryHealthRollupStatusMon
                    Return "REDFISHSYSTEMSMEMORYHEALTHROLLUPSTATUS"
                Case MonitorType.RedfishSystemMemoryInstanceHealthStatusMon
                    Return "REDFISHSYSTEMSMEMORYINSTANCEHEALTHSTATUS"
                Case MonitorType.RedfishSystemStorageHealthStatusMon
                    Return "REDFISHSYSTEMSSTORAGEHEALTHSTATUS"
                Case MonitorType.RedfishSystemStorageHealthRollupStatusMon
                    Return "REDFISHSYSTEMSSTORAGEHEALTHROLLUPSTATUS"
                Case MonitorType.RedfishSystemStorageDriveHealthStatusMon
                    Return "REDFISHSYSTEMSSTORAGEDRIVEHEALTHSTATUS"
            End Select
        Catch
        End Try
    End Function

End Module
