Imports ObdeVanDLL.FTDI

''' <summary>
''' The FTDI class against the temperature controller stand-in (stubs/devices.sh start: the
''' stand-in D2XX library finds the tty in FTD2XX_TTY, the controller answers there as model 210,
''' type K, one meter). The device stays open until its tty goes away, and the program never
''' closes it, so each test ends by "unplugging" it (FTD2XX_TTY cleared for one device-list call),
''' which leaves it free for the next FT_Open in this process.
''' </summary>
<Collection("Temperature controller")>
Public Class ControllerDriverTests

    Private Shared Function Crc(frame As Byte(), length As Integer) As Byte()
        Dim c As Integer = &HFFFF
        For n = 0 To length - 1
            c = c Xor frame(n)
            For j = 1 To 8
                Dim lsb = c And 1
                c = (c >> 1) And &H7FFF
                If lsb = 1 Then c = c Xor &HA001
            Next
        Next
        Return {CByte(c And &HFF), CByte(c >> 8)}
    End Function

    Private Shared Function Frame(ParamArray body As Integer()) As Byte()
        Dim f = body.Select(Function(b) CByte(b)).ToList()
        f.AddRange(Crc(f.ToArray(), f.Count))
        Return f.ToArray()
    End Function

    <Fact>
    Public Sub OpensTheAdapterIdentifiesTheControllerAndReadsTheTemperature()
        Dim serialSetting = Environment.GetEnvironmentVariable("FTD2XX_SERIAL")
        Assert.False(String.IsNullOrEmpty(Environment.GetEnvironmentVariable("FTD2XX_TTY")),
                     "FTD2XX_TTY is not set: start the stand-ins (stubs/devices.sh) and use their env")
        Dim count, flags, type, id, loc, handle As Integer
        Dim serial As String = Space(64)
        Dim description As String = Space(64)
        Try
            FT_CreateDeviceInfoList(count)
            Assert.Equal(1, count)
            Assert.Equal(FT_OK, FT_GetDeviceInfoDetail(0, flags, type, id, loc, serial, description, handle))
            Assert.Equal(&H403A988, id)
            Assert.Equal(serialSetting, serial.Substring(0, serial.IndexOf(Chr(0))))
            Assert.Equal(FT_OK, FT_Open(0, handle))
            Assert.NotEqual(0, handle)

            Dim usb As New FTDI()
            usb.FT_Handle = handle
            Dim reply = usb.Open_RS232_with_PIC()
            Assert.Matches("^" & serialSetting & ":210-K-1-1-\d{6}-1$", reply)

            ' Register 28, the temperature in tenths: a seven-byte reply with a good CRC.
            Dim rx = usb.Send(Frame(1, 3, 0, 28, 0, 1), 7)
            Assert.Equal(7, rx.Length)
            Assert.Equal(New Byte() {1, 3, 2}, rx.Take(3).ToArray())
            Assert.Equal(Crc(rx, 5), rx.Skip(5).ToArray())
            Dim tenths = CShort((CInt(rx(3)) << 8 Or rx(4)) - If(rx(3) >= 128, 65536, 0))
            Assert.InRange(tenths, -500, 12000)
        Finally
            ' Unplugged, the adapter is not listed; plugged in again, it is.
            Assert.Equal(0, Unplug())
            count = -1
            FT_CreateDeviceInfoList(count)
            Assert.Equal(1, count)
        End Try
    End Sub

End Class
