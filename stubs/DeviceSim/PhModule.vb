' STAND-IN for the pH module (not the real hardware): it answers, on standard input and output
' (which socat joins to /dev/ttyUSB1), the commands frmMain writes to AnalogPort. frmMain writes
' lines ended by a carriage return and reads lines the same way (NewLine = vbCr), so every
' command is taken up to a carriage return (or line feed) and every answer is one line ended by
' a carriage return.
'
'   i              "?I,pH,1.0"                       identification, contains "pH,"
'   R              the reading, e.g. "7.000"          three decimals, invariant culture
'   RT,<t>         the temperature, then the reading
'   T,<t>          the temperature
'   Cal,mid|low|high,<pH>  a calibration point (pH 0 to 14, else *ER)
'   *OK,1 / *OK,0  response codes on / off
' While response codes are on (the default), a setting or calibration command answers "*OK" and
' a command it cannot read answers "*ER"; while they are off those answers are not sent.
' Readings and identification never add a response code.
'
' The reading is the solution's pH, taken from a setting: --ph 7.00 (default 7.00), or, with
' --file PATH, the number in that file, read again for every reading (the --ph value while the
' file is missing or holds no number), so a test can change it while the stand-in runs. The
' temperature and calibration points are checked but do not change the reading.
Imports System.IO
Imports System.Globalization
Imports System.Text

Module PhModule

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private DefaultpH As Double = 7.0
    Private ReadingFile As String = Nothing
    Private ResponseCodes As Boolean = True
    Private Output As Stream

    Function Run(args As String()) As Integer
        For i = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--ph" : DefaultpH = Double.Parse(args(i + 1), Inv)
                Case "--file" : ReadingFile = args(i + 1)
                Case Else
                    Console.Error.WriteLine("ph: unknown option " & args(i))
                    Return 2
            End Select
        Next
        Output = Console.OpenStandardOutput()
        Dim input = Console.OpenStandardInput()
        Dim line As New StringBuilder
        Dim buf(255) As Byte
        Do
            Dim n = input.Read(buf, 0, buf.Length)
            If n <= 0 Then Exit Do
            For k = 0 To n - 1
                Dim c = buf(k)
                If c = 13 OrElse c = 10 Then
                    If line.Length > 0 Then Handle(line.ToString())
                    line.Clear()
                ElseIf c >= 32 AndAlso c < 127 AndAlso line.Length < 200 Then
                    line.Append(ChrW(c))
                End If
            Next
        Loop
        Return 0
    End Function

    Private Sub Answer(text As String)
        Dim bytes = Encoding.ASCII.GetBytes(text & vbCr)
        Output.Write(bytes, 0, bytes.Length)
        Output.Flush()
    End Sub

    Private Sub Ok()
        If ResponseCodes Then Answer("*OK")
    End Sub

    Private Sub Er()
        If ResponseCodes Then Answer("*ER")
    End Sub

    ''' <summary>The solution's pH now: the file's number when there is one, else --ph.</summary>
    Function Reading() As Double
        If ReadingFile IsNot Nothing Then
            Try
                Dim v As Double
                If Double.TryParse(File.ReadAllText(ReadingFile).Trim(), NumberStyles.Float, Inv, v) Then Return v
            Catch
            End Try
        End If
        Return DefaultpH
    End Function

    Private Function TryNumber(text As String, ByRef value As Double) As Boolean
        Return Double.TryParse(text.Trim(), NumberStyles.Float, Inv, value)
    End Function

    Private Sub Handle(command As String)
        Dim parts = command.Split(","c)
        Dim name = parts(0).Trim().ToUpperInvariant()
        Dim v As Double
        Select Case name
            Case "I"
                Answer("?I,pH,1.0")
            Case "R"
                Answer(Reading().ToString("0.000", Inv))
            Case "RT"
                If parts.Length = 2 AndAlso TryNumber(parts(1), v) Then
                    Answer(Reading().ToString("0.000", Inv))
                Else
                    Er()
                End If
            Case "T"
                If parts.Length = 2 AndAlso TryNumber(parts(1), v) Then
                    Ok()
                Else
                    Er()
                End If
            Case "CAL"
                Dim what = If(parts.Length > 1, parts(1).Trim().ToLowerInvariant(), "")
                If parts.Length = 3 AndAlso (what = "mid" OrElse what = "low" OrElse what = "high") _
                        AndAlso TryNumber(parts(2), v) AndAlso v >= 0 AndAlso v <= 14 Then
                    Ok()
                Else
                    Er()
                End If
            Case "*OK"
                If parts.Length = 2 AndAlso parts(1).Trim() = "1" Then
                    ResponseCodes = True
                    Ok()
                ElseIf parts.Length = 2 AndAlso parts(1).Trim() = "0" Then
                    ResponseCodes = False
                Else
                    Er()
                End If
            Case Else
                Er()
        End Select
    End Sub

End Module
