' Stand-in devices (not the real hardware): one console program that plays the pump line,
' the temperature controller or the pH module on its standard input and output, which
' socat joins to a pseudo-terminal. See stubs/devices.sh.
Module Program
    Function Main(args As String()) As Integer
        Select Case If(args.Length > 0, args(0), "")
            Case "pumps" : Return PumpLine.Run(args.Skip(1).ToArray)
            Case "controller" : Return TemperatureController.Run(args.Skip(1).ToArray)
            Case "ph" : Return PhModule.Run(args.Skip(1).ToArray)
        End Select
        Console.Error.WriteLine("usage: DeviceSim pumps|controller|ph [options]")
        Return 2
    End Function
End Module
