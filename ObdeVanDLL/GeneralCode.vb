Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Threading

''' <summary>
''' Small helpers shared by every part of the program: text checks, waits that keep the
''' forms responsive, time formats, colours and port letters.
''' </summary>
Public Module GeneralCode

    ''' <summary>Waits ms milliseconds. On the thread that owns the open forms the wait keeps
    ''' their messages and timers running, so a click or a tick can end the caller's loop.</summary>
    Public Sub DelayMS(ms As Integer)
        Dim untilTime As DateTime = DateTime.Now.AddMilliseconds(ms)
        Dim pump As Boolean = Application.OpenForms.Count > 0 AndAlso Not Application.OpenForms(0).InvokeRequired
        Do
            If pump Then Application.DoEvents()
            Thread.Sleep(1)
        Loop While DateTime.Now < untilTime
    End Sub

    ''' <summary>True when text reads as a number, as CDbl reads it, from min to max inclusive.</summary>
    <Extension()>
    Public Function IsDouble(text As String, Optional min As Double = Double.MinValue, Optional max As Double = Double.MaxValue) As Boolean
        Dim value As Double
        If text Is Nothing OrElse Not Double.TryParse(text, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, value) Then Return False
        Return value >= min AndAlso value <= max
    End Function

    ''' <summary>True when text is a whole number from min to max inclusive.</summary>
    Public Function IsInteger(text As String, min As Integer, max As Integer) As Boolean
        Dim value As Integer
        If text Is Nothing OrElse Not Integer.TryParse(text.Trim, value) Then Return False
        Return value >= min AndAlso value <= max
    End Function

    ''' <summary>True when text is one or more letters and nothing else.</summary>
    Public Function IsAlpha(text As String) As Boolean
        Return Not String.IsNullOrEmpty(text) AndAlso text.All(AddressOf Char.IsLetter)
    End Function

    ''' <summary>The number in a text such as "Pump 3" or "Address 12"; 0 when there is none.</summary>
    Public Function ExtractNumberFromString(text As String) As Integer
        Dim digits As String = New String((If(text, "")).Where(AddressOf Char.IsDigit).ToArray)
        If digits = "" Then Return 0
        Return CInt(digits)
    End Function

    ''' <summary>A time span as H:MM:SS, with days in front when showDays is set.</summary>
    Public Function FormatTime(span As TimeSpan, showDays As Boolean, showHours As Boolean, showMinutes As Boolean, showSeconds As Boolean, showMilliseconds As Boolean) As String
        Dim sign As String = If(span.Ticks < 0, "-", "")
        span = span.Duration
        Dim hours As Long = CLng(Math.Floor(span.TotalHours))
        Dim text As String = ""
        If showDays AndAlso span.Days > 0 Then
            text = span.Days & "d "
            hours = span.Hours
        End If
        If showHours Then text &= hours.ToString
        If showMinutes Then text &= If(showHours, ":", "") & span.Minutes.ToString("00")
        If showSeconds Then text &= If(showHours Or showMinutes, ":", "") & span.Seconds.ToString("00")
        If showMilliseconds Then text &= "." & span.Milliseconds.ToString("000")
        Return sign & text
    End Function

    ''' <summary>A number of seconds as H:MM:SS.</summary>
    Public Function FormatTime(seconds As Integer, showDays As Boolean, showHours As Boolean, showMinutes As Boolean, showSeconds As Boolean, showMilliseconds As Boolean) As String
        Return FormatTime(TimeSpan.FromSeconds(seconds), showDays, showHours, showMinutes, showSeconds, showMilliseconds)
    End Function

    ''' <summary>A number of hours as H:MM:SS; GetTime reads it back.</summary>
    Public Function FormatTime(hours As Double, showDays As Boolean) As String
        Return FormatTime(TimeSpan.FromSeconds(Math.Round(hours * 3600)), showDays, True, True, True, False)
    End Function

    ''' <summary>The seconds in a time written H:MM:SS, as FormatTime writes it.</summary>
    Public Function GetTime(text As String) As Double
        Dim parts() As String = text.Trim.Split(":"c)
        Dim seconds As Double = 0
        For Each part As String In parts
            seconds = seconds * 60 + Math.Abs(CDbl(part))
        Next
        Return If(text.Trim.StartsWith("-"), -seconds, seconds)
    End Function

    ''' <summary>A colour from cyan, magenta, yellow and black percentages.</summary>
    Public Function GetColor(cyan As Integer, magenta As Integer, yellow As Integer, black As Integer) As Color
        Dim k As Double = 1 - black / 100
        Return Color.FromArgb(CInt(255 * (1 - cyan / 100) * k), CInt(255 * (1 - magenta / 100) * k), CInt(255 * (1 - yellow / 100) * k))
    End Function

    ''' <summary>The port number of a valve letter: A is 1 and H is 8; 0 for anything else.</summary>
    Public Function ReturnPortFromPortLetter(letter As String) As Integer
        Dim text As String = If(letter, "").Trim.ToUpperInvariant
        If text.Length <> 1 OrElse text < "A" OrElse text > "H" Then Return 0
        Return AscW(text) - AscW("A"c) + 1
    End Function

    ''' <summary>The whole-number part of a value, cut toward zero or rounded down.</summary>
    Public Function GetWholeNumberPortion(value As Double, towardZero As Boolean) As Double
        Return If(towardZero, Fix(value), Int(value))
    End Function

    ''' <summary>The value held within min and max.</summary>
    Public Function EnforceLimits(value As Double, min As Double, max As Double) As Double
        Return Math.Min(Math.Max(value, min), max)
    End Function

End Module
