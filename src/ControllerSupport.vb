''' <summary>
''' Identifies a temperature controller behind a USB serial adapter, puts a meter for it on the main
''' form, and exchanges register reads and writes with the device using eight-byte addressed frames
''' that carry a CRC-16. Controller opens the adapter, parses the identification reply into model,
''' sensor, meter count, serial number and build date, then builds its DigitalMeter and restores the
''' meter name kept as "serial,name" strings in application settings. DigitalMeter owns the
''' on-screen controls, reads the live temperature and setpoint, and wraps every write between
''' EnterProgramMode and ExitProgramMode. Setpoint edits started by clicks do not use the port
''' inside the click handler; they post a task into the Shared fields of MeterInfoClass for the main
''' program loop to carry out.
''' </summary>
Public Module ControllerSupport

    ''' <summary>
    ''' Model_Custom is chosen for identification text that parses but names no listed model;
    ''' Unknown is set only when the port gave no usable identification reply.
    ''' </summary>
    Public Enum ControllerType
        Model_150
        Model_150Timer
        Model_210
        Model_210Timer
        Model_250
        Model_260Timer
        Model_270
        Model_310
        Model_360Timer
        Model_410
        Model_Gemini
        Model_GeminiCE
        Model_Apollo
        Model_Quad
        Model_HCC130
        Model_HCC215
        Model_HCC230
        Model_DVR200
        Model_DVR280
        Model_DVR300
        Model_DVR380
        Model_DM100
        Model_DM230
        Model_N2GH
        Model_Custom
        Unknown
    End Enum

    Public Enum OutputLEDAction
        LED_1n_2n
        LED_1i_2n
        LED_1n_2i
        LED_1i_2i
    End Enum

    Public Enum OutputActionUnits
        OUT_1r_2d
        OUT_1d_2d
        OUT_1r_2r
        OUT_1d_2r
    End Enum

    Public Enum SetPointTwoModes
        None
        DvHi
        DvLo
        Band
        FShi
        FSlo
        Cool
    End Enum

    Public Enum SetPointSecondModes
        None
        LtCh
        Hold
        LtHo
        nLin
    End Enum

    Public Enum Resolution
        One
        ZeroPointOne
    End Enum

    ''' <summary>
    ''' The ordinal of each value is the row index into DigitalMeter.SensorLimits, so inserting or
    ''' reordering members shifts every sensor's limits; for example TC_K is ordinal 4 and reads the
    ''' row {-50, 1200}.
    ''' </summary>
    Public Enum SensorType
        None
        TC_B
        TC_E
        TC_J
        TC_K
        TC_L
        TC_N
        TC_R
        TC_S
        TC_T
        RTD
        Lin1
        Lin2
        Lin3
        Lin4
        Lin5
        Non
    End Enum

    Public Enum OutputDevice
        None
        Rly
        SSD
    End Enum

    Public Enum DisplayUnits
        None
        C
        F
        Bar
        PSI
        pH
        RH
        C_Set
    End Enum

    Public Enum LockUnits
        None
        Lev3
        Lev2
        All
    End Enum

    Public Enum RampState
        Off
        [On_]
        Hold
    End Enum

    Public Enum TuneSetting
        Off
        [On_]
        Park
        At_SP
    End Enum

    Public Enum BurnoutMode
        UpSc
        DnSc
        U1D2
        D1U2
    End Enum

    Public Structure MeterNames
        Dim SerialNumber As String
        Dim Meter1Name As String
        Dim Meter2Name As String
        Dim Meter3Name As String
        Dim Meter4Name As String
        Dim Meter5Name As String
        Dim Meter6Name As String
    End Structure

    ''' <summary>
    ''' Single shared mailbox between the meter controls and the main program loop: a click records
    ''' which meter and which task. Because every field is Shared, a second request posted before
    ''' the first is handled overwrites it.
    ''' </summary>
    Public Class MeterInfoClass
        Public Enum MeterTasks
            CreateRamp
            StartRamp
            StopRamp
            PauseRamp
            AdvanceStep
            EditSetPoint
            EndEditSetPoint
            LoadSetPoint
            EditParameters
            LoadParameters
        End Enum
        Public Shared ThisMeter As DigitalMeter
        Public Shared PendingTask As MeterTasks
        ''' <summary>
        ''' Every place in this module that posts a task sets this to ten seconds after the request.
        ''' </summary>
        Public Shared TaskRequestAbortTime As Date
        ''' <summary>
        ''' Besides marking a pending task, MeterPhoto_MouseDown reads this to treat the next click
        ''' on a powered meter as choosing that meter, and clears it when an unpowered meter is
        ''' clicked.
        ''' </summary>
        Public Shared RequestIsActive As Boolean
        Public Shared TaskIsReady As Boolean
        ''' <summary>
        ''' Only SetSetpointRequest fills this, together with the LoadSetPoint task.
        ''' </summary>
        Public Shared NewSetpointValue As Double
    End Class

    ''' <summary>
    ''' Ties one adapter handle to one controller and its single DigitalMeter at address 1; IsLoaded
    ''' records whether identification succeeded, while the meter is created either way.
    ''' </summary>
    Public Class Controller
        Public ModelNumber As ControllerType
        Public MySerialNumber As String
        Public MyManufactureDate As String
        Public USB As FTDI
        Public MyTC As SensorType
        Public IsControllerPresent As Boolean
        Public IsLoaded As Boolean
        Public ProcessEventsRequested As Boolean
        Public WithEvents MyMeter As DigitalMeter
        Public UserMeterNames As MeterNames
        ''' <summary>
        ''' Taken from the single character after the third hyphen of the identification reply, so
        ''' only the values 0 to 9 can be read.
        ''' </summary>
        Public NumberOfMeters As Integer

        Public Sub New(ByVal ftdiHandle As Integer, ByVal loc As Point)
            '*************************************************************************************
            ' Setup the digital meter object and setup the USB comm object 
            '*************************************************************************************
            USB = New FTDI()
            ' The handle goes onto the USB object before LoadController, because LoadController
            ' opens the port through that same object.
            USB.FT_Handle = ftdiHandle
            IsLoaded = LoadController(loc)
            ProcessEventsRequested = False
        End Sub

        ''' <summary>
        ''' Returns True only when the open call answered with more than ten characters; a shorter
        ''' reply leaves ModelNumber Unknown and the sensor at TC_T, yet a meter is still built so
        ''' the position shows as not active.
        ''' </summary>
        Public Function LoadController(loc As Point) As Boolean
            '********************************************************************************************
            ' Find the serial number at the port
            '********************************************************************************************

            Dim result As String
            result = USB.Open_RS232_with_PIC()

            If result.Length > 10 Then                                 ' We found a Controller
                LoadControllerInfo(result)
                LoadController = True
            Else
                MyTC = SensorType.TC_T
                ModelNumber = ControllerType.Unknown
                LoadController = False
            End If
            ' The meter is built after identification because its constructor reads MyTC and
            ' ModelName to set the sensor and setpoint limits, and before RecallMeterNames, which
            ' writes the name into MyMeter.
            MyMeter = New DigitalMeter(USB, Me, 1, loc)

            RecallMeterNames()
        End Function

        ''' <summary>
        ''' Settings hold a StringCollection of "serial,name" entries; index 0 is the "1,NoName"
        ''' seed written on first run, so the scan starts at 1.
        ''' </summary>
        Public Sub RecallMeterNames()
            'Recall the saved controller name
            Try
                Dim temp As System.Collections.Specialized.StringCollection
                temp = My.Settings.MeterNames
                If Not (temp Is Nothing) Then
                    For i = 1 To temp.Count - 1
                        ' The serial before the comma must match exactly, so "123" does not take
                        ' the entry of serial "41234". If no serial number was read,
                        ' MySerialNumber is Nothing, no entry matches and the meter name stays as
                        ' it was.
                        If String.Compare(temp(i).Split(","c)(0), MySerialNumber) = 0 Then
                            'we have matching serial number
                            Dim data() As String
                            data = temp(i).Split(","c)
                            ' Any non-empty name compares greater than the empty string, so only
                            ' an empty name part falls back to "Position 1".
                            If data(1) > "" Then
                                MyMeter.Name = data(1)
                                MyMeter.txbName.Text = data(1)
                            Else
                                MyMeter.Name = "Position 1"
                                MyMeter.txbName.Text = "Position 1"
                            End If
                        End If
                    Next
                Else
                    'This is the first ever execution of the program
                    Dim temp2 As New System.Collections.Specialized.StringCollection
                    'Setup the collection
                    temp2.Add("1,NoName")
                    ' Seeding the collection gives SaveMeterNames something to append to;
                    ' SaveMeterNames does nothing at all while the collection is Nothing.
                    My.Settings.MeterNames = temp2
                    My.Settings.Save()
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Keeps one "serial,name" entry per controller, using the serial with leading zeros
        ''' removed: an entry with identical text is left alone, and a differing one is removed and
        ''' the new text appended at the end.
        ''' </summary>
        Public Sub SaveMeterNames()
            'Save name so that it can be recalled if the controller is ever deleted and reconnected
            Dim temp As System.Collections.Specialized.StringCollection
            Dim str As String
            ' Example: serial 123 and meter name Oven give the entry "123,Oven".
            str = MySerialNumber & "," & MyMeter.Name
            Try
                temp = My.Settings.MeterNames
                If Not (temp Is Nothing) Then
                    'Loop through the collection of items
                    Dim i As Integer
                    Dim c As Boolean = False
                    ' Starts at 1 to skip the seed entry at index 0, as RecallMeterNames does.
                    For i = 1 To temp.Count - 1
                        If String.Compare(temp(i).Split(","c)(0), MySerialNumber) = 0 Then
                            'we have matching serial number
                            c = True
                            If String.Compare(str, temp(i)) = 0 Then
                                'Nothing to do
                            Else
                                ' Exit For follows at once, so the loop never indexes the
                                ' collection after its entries shift.
                                My.Settings.MeterNames.RemoveAt(i)
                                My.Settings.MeterNames.Add(str)
                            End If
                            Exit For
                        End If
                    Next
                    If c = False Then
                        'Add the serial number and name meter 1
                        My.Settings.MeterNames.Add(str)
                        My.Settings.Save()
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' The name is saved before the meter's controls leave the form, so when the same serial is
        ''' connected again RecallMeterNames can restore it.
        ''' </summary>
        Public Sub DeleteController()
            SaveMeterNames()
            MyMeter.DeleteMeter()
        End Sub

        ''' <summary>
        ''' Display text for ModelNumber; LoadTempLimits looks for "DVR" in this text, so changing
        ''' the DVR strings changes the setpoint limits.
        ''' </summary>
        Public ReadOnly Property ModelName As String
            Get
                Dim result As String
                Select Case ModelNumber
                    Case ControllerType.Model_150
                        result = "Model 150"
                    Case ControllerType.Model_150Timer
                        result = "Model 150 Timer"
                    Case ControllerType.Model_210
                        result = "Model 210"
                    Case ControllerType.Model_210Timer
                        result = "Model 210 Timer"
                    Case ControllerType.Model_250
                        result = "Model 250"
                    Case ControllerType.Model_260Timer
                        result = "Model 260 Timer"
                    Case ControllerType.Model_270
                        result = "Model 270"
                    Case ControllerType.Model_310
                        result = "Model 310"
                    Case ControllerType.Model_360Timer
                        result = "Model 360 Timer"
                    Case ControllerType.Model_410
                        result = "Model 410"
                    Case ControllerType.Model_Apollo
                        result = "Model Apollo"
                    Case ControllerType.Model_Custom
                        result = "Model Custom"
                    Case ControllerType.Model_DM100
                        result = "Model DM-100"
                    Case ControllerType.Model_DM230
                        result = "Model DM-230"
                    Case ControllerType.Model_DVR200
                        result = "Model DVR 200"
                    Case ControllerType.Model_DVR280
                        result = "Model DVR 280"
                    Case ControllerType.Model_DVR300
                        result = "Model DVR 300"
                    Case ControllerType.Model_DVR380
                        result = "Model DVR 380"
                    Case ControllerType.Model_Gemini
                        result = "Model Gemini"
                    Case ControllerType.Model_GeminiCE
                        result = "Model Gemini-CE"
                    Case ControllerType.Model_HCC130
                        result = "Model HCC-130"
                    Case ControllerType.Model_HCC215
                        result = "Model HCC-215"
                    Case ControllerType.Model_HCC230
                        result = "Model HCC-230"
                    Case ControllerType.Model_N2GH
                        result = "Model NGH"
                    Case ControllerType.Model_Quad
                        result = "Model Quad"
                    Case Else
                        result = "Model Unknown"
                End Select
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Parses a reply shaped as serial, colon, then hyphen-separated fields: model, sensor, a
        ''' third field, a fourth field starting with the meter count, and the build date. Example
        ''' "00123:210-K-1-2-MMDDYY-x" gives Model_210, TC_K, two meters, serial 123 and date
        ''' MM/DD/YY. The reply needs a colon and enough hyphens; otherwise a Substring call throws
        ''' and nothing in this method catches it.
        ''' </summary>
        Private Sub LoadControllerInfo(data As String)
            Dim temp As String
            ' IndexOf returns -1 when there is no colon, which makes this start at 0 and keep the
            ' whole text.
            temp = data.Substring(data.IndexOf(":") + 1)                'Cut off everything before the first colon
            ' The model is everything between the colon and the next hyphen, for example "210
            ' Timer" from ":210 Timer-K-...", and it must match a Case exactly, spaces and letter
            ' case included.
            temp = temp.Substring(0, temp.IndexOf("-")) 'Get the model number
            Select Case temp
                Case "150"
                    ModelNumber = ControllerType.Model_150
                Case "150 Timer"
                    ModelNumber = ControllerType.Model_150Timer
                Case "210"
                    ModelNumber = ControllerType.Model_210
                Case "210 Timer"
                    ModelNumber = ControllerType.Model_210Timer
                Case "250"
                    ModelNumber = ControllerType.Model_250
                Case "260 Timer"
                    ModelNumber = ControllerType.Model_260Timer
                Case "270"
                    ModelNumber = ControllerType.Model_270
                Case "310"
                    ModelNumber = ControllerType.Model_310
                Case "360 Timer"
                    ModelNumber = ControllerType.Model_360Timer
                Case "410"
                    ModelNumber = ControllerType.Model_410
                Case "Gemini"
                    ModelNumber = ControllerType.Model_Gemini
                Case "Gemini CE"
                    ModelNumber = ControllerType.Model_GeminiCE
                Case "Apollo"
                    ModelNumber = ControllerType.Model_Apollo
                Case "Quad"
                    ModelNumber = ControllerType.Model_Quad
                Case "HCC 130"
                    ModelNumber = ControllerType.Model_HCC130
                Case "HCC 215"
                    ModelNumber = ControllerType.Model_HCC215
                Case "HCC 230"
                    ModelNumber = ControllerType.Model_HCC230
                Case "DVR 200"
                    ModelNumber = ControllerType.Model_DVR200
                Case "DVR 280"
                    ModelNumber = ControllerType.Model_DVR280
                Case "DVR 300"
                    ModelNumber = ControllerType.Model_DVR300
                Case "DVR 380"
                    ModelNumber = ControllerType.Model_DVR380
                Case "DM 100"
                    ModelNumber = ControllerType.Model_DM100
                Case "DM 230"
                    ModelNumber = ControllerType.Model_DM230
                Case "N2GH"
                    ModelNumber = ControllerType.Model_N2GH
                Case Else
                    ModelNumber = ControllerType.Model_Custom
            End Select
            'Chop off everything up to the 3rd hyphen
            temp = data.Substring(data.IndexOf("-") + 1)
            temp = temp.Substring(temp.IndexOf("-") + 1)
            temp = temp.Substring(temp.IndexOf("-") + 1)
            ' temp(0) is a Char; storing it in the String temp and then in the Integer
            ' NumberOfMeters turns "2" into 2, while a non-digit throws InvalidCastException.
            temp = temp(0)
            NumberOfMeters = temp

            'Find out the Sensor Type
            temp = data.Substring(data.IndexOf("-") + 1)           'Chop off everything in front of the hyphen
            ' The sensor is the text between the first and second hyphens, such as "K" or "RTD".
            temp = temp.Substring(0, temp.IndexOf("-"))                     'Chop at the next hyphen
            'Temp should be the text just before the next hyphen
            Select Case temp
                Case "T"
                    MyTC = SensorType.TC_T
                Case "J"
                    MyTC = SensorType.TC_J
                Case "K"
                    MyTC = SensorType.TC_K
                Case "B"
                    MyTC = SensorType.TC_B
                Case "E"
                    MyTC = SensorType.TC_E
                Case "L"
                    MyTC = SensorType.TC_L
                Case "N"
                    MyTC = SensorType.TC_N
                Case "R"
                    MyTC = SensorType.TC_R
                Case "S"
                    MyTC = SensorType.TC_S
                Case "RTD"
                    MyTC = SensorType.RTD
                Case "Lin1"
                    MyTC = SensorType.Lin1
                Case "Lin2"
                    MyTC = SensorType.Lin2
                Case "Lin3"
                    MyTC = SensorType.Lin3
                Case "Lin4"
                    MyTC = SensorType.Lin4
                Case "Lin5"
                    MyTC = SensorType.Lin5
                Case "Non"
                    MyTC = SensorType.Lin3
                Case Else
                    ' An unrecognised sensor is reported with a message box and then treated as
                    ' type T, so LoadTempLimits still receives a defined row.
                    MessageBox.Show("Error identifing Input Type.", "ID Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    MyTC = SensorType.TC_T
            End Select

            'Find the serial number
            MySerialNumber = data.Substring(0, data.IndexOf(":"))
            ' The serial is everything before the colon. The adapter gets it exactly as sent,
            ' leading zeros included; only the copy kept in MySerialNumber, used for the saved
            ' meter names, is stripped, so "00123" becomes "123".
            USB.FT_Serial_Number = MySerialNumber
            MySerialNumber = MySerialNumber.TrimStart("0"c)          'Remove any leading zeros

            'Find the manufacture date
            Dim str As String
            Dim hyphens As Integer = 0
            ' Counts the hyphens in the whole reply to choose where the date field is read from.
            For i = 0 To data.Length - 1
                If data(i) = "-" Then
                    hyphens += 1
                End If
            Next
            If hyphens = 4 Then
                ' With four hyphens the date is the last field: "...-1-MMDDYY" keeps "MMDDYY".
                str = data.Substring(data.LastIndexOf("-") + 1)
            Else
                ' With any count other than four, the date is the field between the last two
                ' hyphens: "...-2-MMDDYY-x" keeps "MMDDYY". Its first six characters are then read
                ' by position, so "abcdef" becomes "ab/cd/ef" and a field shorter than six
                ' characters throws IndexOutOfRangeException.
                str = data.Substring(0, data.LastIndexOf("-"))
                str = str.Substring(str.LastIndexOf("-") + 1)
            End If
            'Now we have a string with the manufacture date in it MMDDYY
            MyManufactureDate = str(0) & str(1) & "/" & str(2) & str(3) & "/" & str(4) & str(5)
        End Sub

    End Class

    ''' ************************************************************************
    ''' Meter Class
    ''' ************************************************************************
    Public Class DigitalMeter
        ''' <summary>
        ''' Each meter is six controls on the main form, moved as a group by DisplayMeterPhoto from
        ''' Location; all serial traffic goes through USB to the device at Address.
        ''' </summary>
        Public WithEvents MeterPhoto As New PictureBox
        Public WithEvents RedStar As New PictureBox
        Public WithEvents txbTemperature As New TextBox
        ''' <summary>
        ''' The temperature's context menu while the meter is powered and not in setpoint edit; its
        ''' item posts the CreateRamp task, which opens the ramp editor on this meter.
        ''' </summary>
        Private RampMenu As New ContextMenuStrip
        Private WithEvents mnuCreateRamp As New ToolStripMenuItem("Create Ramp")
        Public txbName As New TextBox
        Public txbRampLetter As New TextBox
        Public txbRampInfoPanel As New TextBox
        ''' <summary>
        ''' Restored by RecallMeterNames and saved as the name part of the "serial,name" settings
        ''' entry.
        ''' </summary>
        Public Name As String
        Public Data As Parameters
        ''' <summary>
        ''' Rows are indexed by the SensorType ordinal, with column 0 the minimum and column 1 the
        ''' maximum; row 0 for None gives 0 to 0. LoadTempLimits copies one row into Data.
        ''' </summary>
        Public ReadOnly SensorLimits As Double(,) = {{0.0, 0.0}, {0, 1800}, {0, 600}, {0, 800},
                                {-50, 1200}, {0, 800}, {-50, 1200},
                                {0, 1600}, {0, 1600}, {-200, 250},
                                {-200, 400}, {0, 400}, {-25, 400},
                                {0, 3000}, {-250, 3000}, {0, 3000}}
        Public ParametersInEdit As Boolean                                   'Flag to allow editing
        Public SetpointInEdit As Boolean
        ''' <summary>
        ''' Placed in byte 0 of every frame; Controller always passes 1.
        ''' </summary>
        Public Address As Integer
        ''' <summary>
        ''' The constructor gives both step arrays twelve entries, indexes 0 to 11.
        ''' </summary>
        Public Ramp As RampPrototype
        Private USB As FTDI                                         ' Handle into the USB to Rs232 converter
        Public CommError As Boolean                                 ' Flag to indicate there is an error in communications
        ''' <summary>
        ''' Counts consecutive failed temperature reads; MonitorComms marks the meter unpowered once
        ''' it reaches six.
        ''' </summary>
        Private CommErrorCount As Integer                           ' Incremented for every errored message
        Public MyController As Controller
        Public IsPowered As Boolean
        ''' <summary>
        ''' Set by a mouse-down on the up or down square and cleared by MeterPhoto_MouseUp;
        ''' RunSetpointUp and RunSetpointDown keep stepping while it is True.
        ''' </summary>
        Private RunSetpointFlag As Boolean
        ''' <summary>
        ''' Top-left corner on the main form; DisplayMeterPhoto places every control at a fixed
        ''' offset from it.
        ''' </summary>
        Public Location As Point
        Private IsRampingData As Boolean

        ''' <summary>
        ''' Temperature and Setpoint are in degrees, that is the raw register value divided by ten.
        ''' </summary>
        Public Structure Parameters
            Dim Temperature As Double
            Dim Setpoint As Double
            Dim Sensor As SensorType
            Dim SensorMaximum As Double
            Dim SensorMinimum As Double
            Dim MaximumSetpoint As Double
            Dim MinimumSetpoint As Double
            Dim DisplayResolution As Resolution
            Dim SetpointTwoDevice As OutputDevice
        End Structure

        Public Structure RegisterData
            Dim Register As Integer
            Dim Value As Integer
        End Structure
        Public Structure RampProtoData
            Dim StartTemp As Double
            Dim EndTemp As Double
            Dim Rate_degHr As Double
            Dim StepDeltaTemp As Double
            Dim StepDurationSeconds As Double
            Dim RampEndTime As Date
            Dim HoldDurationSeconds As Double
            Dim HoldIsActive As Boolean
            Dim StepHasData As Boolean
            Dim WaitForSetpoint As Boolean
        End Structure

        Public Structure RampPrototype
            Dim IsRunning As Boolean
            Dim IsLoaded As Boolean
            Dim IsPaused As Boolean
            Dim CurrentStep As Integer
            Dim RampData() As RampProtoData
            Dim ProtectedRampData() As RampProtoData
        End Structure

        ''' <summary>
        ''' Builds the controls, takes the sensor and limits from the controller, and makes one
        ''' temperature read to decide whether the meter starts powered.
        ''' </summary>
        Public Sub New(ByRef myFTDI As FTDI, ByRef mycont As Controller, ByVal myAdd As Integer, loc As Point)

            '***************************************************************************************
            ' Instantiate a new Meter and connect to it
            '***************************************************************************************
            Dim ImagesFolder As String

            USB = myFTDI                ' Set the local USB instance
            ' MyController must be assigned before LoadTempLimits, which reads
            ' MyController.ModelName; calling it before this line would throw
            ' NullReferenceException.
            MyController = mycont
            Address = myAdd             ' Set the meters address
            Location = loc
            Data.Sensor = mycont.MyTC
            LoadTempLimits(mycont.MyTC)
            ' Assigning through the property rather than the field also clears the ramp letter and
            ' hides the info panel.
            IsRamping = False
            Ramp.IsRunning = False
            Ramp.IsLoaded = False
            Ramp.IsPaused = False
            ' ReDim with 11 gives twelve steps, indexes 0 to 11.
            ReDim Ramp.RampData(11)
            ReDim Ramp.ProtectedRampData(11)

            'Load the meter photo 
            ImagesFolder = System.Windows.Forms.Application.StartupPath
            ' Both images are loaded from the folder that holds the executable.
            Try
                MeterPhoto.Image = Image.FromFile(IO.Path.Combine(ImagesFolder, "meter.jpg"))
                RedStar.Image = Image.FromFile(IO.Path.Combine(ImagesFolder, "redstar.jpg"))
            Catch ex As Exception
                MessageBox.Show("Meter image file can not be found.Application will exit.", "File Location Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                System.Windows.Forms.Application.Exit()
            End Try

            ' The photo control is 167 by 100 pixels; the click squares in MeterPhoto_MouseDown
            ' and the offsets in DisplayMeterPhoto are measured inside it.
            MeterPhoto.Size = New Size(167, 100)
            RedStar.Size = New Size(19, 19)
            txbRampInfoPanel.BackColor = Color.FromArgb(22, 142, 55)
            txbRampInfoPanel.ForeColor = Color.White
            txbRampInfoPanel.Location = New Point(460, 40)
            txbRampInfoPanel.Multiline = True
            txbRampInfoPanel.Size = New Size(160, 32)
            txbRampInfoPanel.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

            RampMenu.Items.Add(mnuCreateRamp)
            frmMain.Controls.Add(MeterPhoto)
            frmMain.Controls.Add(RedStar)
            frmMain.Controls.Add(txbTemperature)
            frmMain.Controls.Add(txbName)
            frmMain.Controls.Add(txbRampLetter)
            frmMain.Controls.Add(txbRampInfoPanel)

            ' Places every control relative to Location before the z-order calls below decide what
            ' shows on top of the photo.
            DisplayMeterPhoto()

            ' The star starts behind the photo and is brought forward only by BeginEditSetpoint,
            ' so it shows only while the setpoint is being edited.
            RedStar.SendToBack()
            MeterPhoto.BringToFront()

            txbRampLetter.BringToFront()
            txbTemperature.BringToFront()
            txbName.BringToFront()
            ' The info panel stays hidden behind the photo until IsRamping is set True.
            txbRampInfoPanel.SendToBack()

            txbTemperature.TextAlign = HorizontalAlignment.Right
            MeterPhoto.Refresh()

            txbName.BackColor = Color.Blue
            txbName.ForeColor = Color.White
            txbName.BorderStyle = BorderStyle.None
            txbName.Size = New Size(150, 13)
            txbName.ReadOnly = True

            txbRampLetter.BackColor = Color.Blue
            txbRampLetter.ForeColor = Color.White
            txbRampLetter.BorderStyle = BorderStyle.None
            txbRampLetter.Size = New Size(14, 13)
            txbRampLetter.ReadOnly = True

            'Setup the textbox
            txbTemperature.BorderStyle = BorderStyle.None
            txbTemperature.Font = New Font("Times New Roman", 30, FontStyle.Bold, GraphicsUnit.Point)
            txbTemperature.ForeColor = Color.LimeGreen
            txbTemperature.BackColor = Color.Black
            txbTemperature.Size = New Size(136, 46)
            ' Stays read-only until BeginEditSetpoint opens it for typing.
            txbTemperature.ReadOnly = True

            ParametersInEdit = False
            SetpointInEdit = False

            ' GetTemperature formats the text with this resolution, so it is set before the first
            ' read.
            Data.DisplayResolution = Resolution.ZeroPointOne
            ' This first read sets the starting state; GetTemperature already calls MonitorComms,
            ' and the branches below then set IsPowered and the error count directly.
            GetTemperature()                                    ' Get the temperature if connected
            If CommError = False Then
                IsPowered = True
                CommErrorCount = 0
                Data.DisplayResolution = Resolution.ZeroPointOne
            Else
                txbTemperature.Text = "- - - -"
                txbName.Text = "Not Active"
                IsPowered = False
                ' With the count at 6, the next failed read in MonitorComms raises it to 7, still
                ' at or above the limit, so a meter that never answered stays at "- - - -" rather
                ' than waiting for six fresh failures.
                CommErrorCount = 6                              ' Shorten the length of time that comm error is passed
            End If

        End Sub

        ''' <summary>
        ''' Offsets from Location: the name strip along the top edge, the temperature 20 pixels
        ''' down, the ramp letter 153 across, the info panel 66 down, and the star at (17, 75), so
        ''' its 19-pixel square covers the edit square at x 18-33, y 77-92 tested in
        ''' MeterPhoto_MouseDown.
        ''' </summary>
        Public Sub DisplayMeterPhoto()
            MeterPhoto.Location = Location
            RedStar.Location = New Point(Location.X + 17, Location.Y + 75)
            txbName.Location = New Point(Location.X + 3, Location.Y)
            txbTemperature.Location = New Point(Location.X + 4, Location.Y + 20)
            txbRampLetter.Location = New Point(Location.X + 153, Location.Y)
            txbRampInfoPanel.Location = New Point(Location.X + 3, Location.Y + 66)
        End Sub

        ''' <summary>
        ''' Removes the six controls from the form and releases them and the two images loaded for
        ''' them; the USB object is left as it is.
        ''' </summary>
        Public Sub DeleteMeter()
            frmMain.Controls.Remove(MeterPhoto)
            frmMain.Controls.Remove(RedStar)
            frmMain.Controls.Remove(txbTemperature)
            frmMain.Controls.Remove(txbName)
            frmMain.Controls.Remove(txbRampLetter)
            frmMain.Controls.Remove(txbRampInfoPanel)
            If MeterPhoto.Image IsNot Nothing Then MeterPhoto.Image.Dispose()
            If RedStar.Image IsNot Nothing Then RedStar.Image.Dispose()
            For Each c As Control In {MeterPhoto, RedStar, txbTemperature, txbName, txbRampLetter, txbRampInfoPanel}
                c.Dispose()
            Next
        End Sub

        ''' <summary>
        ''' True paints a red " R" on the ramp letter and brings the info panel forward with a Step
        ''' 1 heading; False clears the letter and sends the panel behind the photo.
        ''' </summary>
        Public Property IsRamping As Boolean
            Get
                Return IsRampingData
            End Get
            Set(value As Boolean)
                If value = True Then
                    txbRampLetter.BackColor = Color.Red
                    txbRampLetter.Text = " R"
                    txbRampInfoPanel.Text = "Step 1" & vbCrLf & "SP = "
                    txbRampInfoPanel.BringToFront()
                    IsRampingData = True
                Else
                    txbRampLetter.BackColor = Color.Blue
                    txbRampLetter.Text = ""
                    txbRampInfoPanel.SendToBack()
                    IsRampingData = False
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetTemperature calls this after every read. Six errors in a row mark the meter unpowered
        ''' and blank the display, and one good read resets the count and marks it powered again;
        ''' for example five failures leave IsPowered as it was and the sixth sets it False.
        ''' </summary>
        Public Sub MonitorComms()
            If CommError = True Then                             ' Check if there is an error in the comms
                CommErrorCount += 1                                 ' If so then increment the Error counter
                If CommErrorCount >= 6 Then                         ' If so many errors in a row then change state
                    IsPowered = False
                    txbTemperature.ContextMenuStrip = Nothing
                    txbTemperature.Text = "- - - -"
                End If
            Else
                CommErrorCount = 0
                IsPowered = True
                If Not EditingSetpoint Then txbTemperature.ContextMenuStrip = RampMenu
            End If
        End Sub

        Private Sub mnuCreateRamp_Click(sender As Object, e As EventArgs) Handles mnuCreateRamp.Click
            MeterInfoClass.ThisMeter = Me
            MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.CreateRamp
            MeterInfoClass.TaskRequestAbortTime = Now.AddSeconds(10)
            MeterInfoClass.RequestIsActive = True
            MeterInfoClass.TaskIsReady = True
        End Sub

        ''' <summary>
        ''' Example: TC_J (ordinal 3) gives sensor limits 0 to 800 and, on a model without "DVR" in
        ''' ModelName, setpoint limits 0 to 800; any DVR model gets a setpoint range of 0 to 760
        ''' whatever the sensor.
        ''' </summary>
        Public Sub LoadTempLimits(mytype As SensorType)

            Data.SensorMaximum = SensorLimits(mytype, 1)
            Data.SensorMinimum = SensorLimits(mytype, 0)

            'Load up minimum and maximum setpoint values
            If MyController.ModelName.Contains("DVR") Then
                Data.MaximumSetpoint = 760
                Data.MinimumSetpoint = 0
            Else
                Data.MaximumSetpoint = SensorLimits(mytype, 1)
                Data.MinimumSetpoint = SensorLimits(mytype, 0)
            End If

        End Sub

        Public Property EditingSetpoint() As Boolean
            Get
                Return SetpointInEdit
            End Get
            Set(ByVal value As Boolean)
                SetpointInEdit = value
            End Set
        End Property

        ''' <summary>
        ''' Register 28 holds a signed value in tenths of a degree, so raw 1234 becomes 123.4 and
        ''' raw -200 becomes -20.0.
        ''' </summary>
        Public Function GetTemperature() As Double
            '**********************************************************************************************
            'Read the process temperature
            '   Process Temperature Register Number: 28
            '   Address in decimal: 28, Address in Hex: 1C
            '   Data stored as short.  Divide by 10 to get proper temp.
            'Put temp in Data.Temperature
            '**********************************************************************************************

            Dim result As Double

            result = GetRegister(28)
            ' A raw value at or below -2501 counts as a failed read, which covers the -32768
            ' GetRegister returns on failure; on failure Data.Temperature and the textbox keep
            ' their last values.
            If result > -2501 Then
                Data.Temperature = result / 10
                'Put temp on Temperature Textbox
                If Data.DisplayResolution = Resolution.One Then
                    txbTemperature.Text = Data.Temperature.ToString("0")
                Else
                    txbTemperature.Text = Data.Temperature.ToString("0.0")
                End If
                CommError = False
            Else
                CommError = True
            End If
            ' Runs after every read so CommErrorCount tracks consecutive failures.
            MonitorComms()

            ' After a failed read this is the last good temperature.
            Return Data.Temperature
        End Function

        Public Sub SetSetpoint(value As Double)
            '**********************************************************************************************
            'Set the Setpoint to a new value
            '   Setpoint Temperature Register Number: 127
            '   Address in decimal: 127, Address in Hex: 7F
            '   Data is stored as short.  Divide by 10 to get proper temperature
            'Take the value and convert to integer and download to register 127
            '**********************************************************************************************
            Dim reg As Integer
            Dim tvalue As Integer
            Dim result As Boolean

            reg = 127

            ' The value is clamped to the setpoint range from LoadTempLimits before conversion, so
            ' the value stored in Data.Setpoint is the clamped one.
            value = EnforceLimits(value, Data.MinimumSetpoint, Data.MaximumSetpoint)

            'Convert to integer format
            tvalue = CInt(value * 10)

            ' Example: 150.3 becomes 1503 in register 127. Data.Setpoint changes only when
            ' WriteRegister returns True.
            result = WriteRegister(reg, tvalue)                        ' Write the new register value to meter
            If result = True Then
                Data.Setpoint = value
                CommError = False
            Else
                CommError = True
            End If

        End Sub

        ''' <summary>
        ''' Sends nothing on the port; it only posts a LoadSetPoint task with the value for the main
        ''' program loop, overwriting any task already waiting in MeterInfoClass.
        ''' </summary>
        Public Sub SetSetpointRequest(value As Double)
            'Load up the class variables with a request to change the setpoint during next main program loop
            MeterInfoClass.ThisMeter = Me                       'Identify which meter controller
            MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.LoadSetPoint 'Identify the task to be executed
            MeterInfoClass.TaskRequestAbortTime = Now.AddSeconds(10)            'Set the timeout to be 10 Seconds
            MeterInfoClass.RequestIsActive = True
            MeterInfoClass.TaskIsReady = True
            MeterInfoClass.NewSetpointValue = value
        End Sub

        Public Function GetSetpoint() As Double
            '**********************************************************************************************
            'Read the Setpoint for the process temperature to be reached
            '   Setpoint Temperature Register Number: 127
            '   Address in decimal: 127, Address in Hex: 7F
            '   Data stored as short.  Divide by 10 to get proper temp.
            'Put temp in Data.Setpoint
            '**********************************************************************************************

            Dim result As Double

            ' Example: raw 2505 gives a setpoint of 250.5; GetRegister returns a Short, so
            ' negative setpoints come back as negative tenths, and -32768 is its failure value.
            result = GetRegister(127)
            If result > -32768 Then
                Data.Setpoint = result / 10
                CommError = False
            Else
                CommError = True
            End If
            ' Returns the stored Data.Setpoint, the value kept from the last good read or write.
            Return Data.Setpoint
        End Function

        ''' <summary>
        ''' Modbus CRC-16: start at &amp;HFFFF, XOR each byte in, then eight times shift right and
        ''' XOR with &amp;HA001 whenever the bit shifted out was 1. Only the first length bytes are
        ''' covered, so callers pass 6 to leave out the two CRC slots.
        ''' </summary>
        Private Function GetCRC(ByRef command() As Byte, ByVal length As Integer) As Byte()
            'Compute the CRC and return it in a single byte array

            Dim n As Integer
            Dim j As Integer
            Dim LSB As Integer
            Dim CalcCRC As Integer
            Dim myarry(1) As Byte

            'Compute the Cyclic Redundancy Word
            CalcCRC = &HFFFF
            For n = 0 To length - 1
                CalcCRC = CalcCRC Xor command(n)
                For j = 1 To 8
                    LSB = CalcCRC And 1
                    ' The mask keeps a zero in bit 15 after the shift, so the CRC stays within 16
                    ' bits.
                    CalcCRC = ((CalcCRC >> 1) And &H7FFF)
                    If LSB = 1 Then
                        CalcCRC = CalcCRC Xor &HA001
                    End If
                Next
            Next

            'Add the calculated CRC to the message
            myarry(0) = CalcCRC And &HFF
            ' The low byte goes first and the high byte second: a CRC of &H1234 returns {&H34,
            ' &H12}, the order in which every frame here stores it in bytes 6 and 7.
            myarry(1) = (CalcCRC And &HFF00) >> 8
            Return (myarry)

        End Function

        ''' <summary>
        ''' Recomputes the CRC over all but the last two bytes and compares byte for byte; length is
        ''' the whole frame length including the CRC.
        ''' </summary>
        Private Function ValidateCRC(ByRef command() As Byte, ByVal length As Integer) As Boolean
            'Return true if the last two bytes of the array match the calculated CRC

            Dim tempCRC(1) As Byte

            System.Array.Copy(GetCRC(command, length - 2), tempCRC, 2)
            If (tempCRC(0) = command(length - 2)) And (tempCRC(1) = command(length - 1)) Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Sends an eight-byte read frame: address, function 3, register high, register low, a
        ''' count of 1 in bytes 4 and 5, CRC low, CRC high; for register 28 bytes 2 and 3 are 0 and
        ''' &amp;H1C. The reply checked is seven bytes: address, function, byte count, value high,
        ''' value low, and the CRC.
        ''' </summary>
        Private Function GetRegister(register As Integer) As Short
            '************************************************************************************************
            'Read (0x03) the requested register
            'Return the value in decimal
            'If less than zero then an error has occured
            '************************************************************************************************

            Dim result As Short
            Dim errorcount As Integer
            Dim command(7) As Byte                  ' used to hold the command to send to the USB
            Dim rx(6) As Byte                         ' used to hold the value recieved from the command
            ' -32768 is the failure value handed back to callers; GetTemperature treats anything
            ' at or below -2501 as failure.
            Const FailureValue As Integer = -32768

            result = FailureValue
            Try
                ' build up the command to read a register from the meter
                command(0) = Address                    ' Meter Address
                command(1) = 3                          ' 03 = read command
                command(3) = register And &HFFS         ' Register number LSB
                command(2) = (register >> 8) And &HFFS  ' Register number MSB
                command(4) = 0
                command(5) = 1                          'Number of registers to read is just one
                'Add the CRC to the data
                System.Array.Copy(GetCRC(command, 6), rx, 2)
                ' rx briefly holds the CRC bytes; the send below replaces it with the reply array.
                command(6) = rx(0)
                command(7) = rx(1)

                ' Two attempts, with a 50 ms pause after a reply that fails the CRC check.
                For errorcount = 1 To 2                 'Try twice
                    ' send the command to the meter and get its answer
                    rx = USB.Send(command, 7)

                    ' read the results
                    If ValidateCRC(rx, 7) Then
                        ' Build a 16 bit result value from the two recieved bytes.
                        result = rx(3)
                        ' Builds a signed 16-bit value: high byte &HFF and low byte &H38 give
                        ' &HFF00, which is -256 as a Short, plus 56, so -200.
                        result = (result << 8) + rx(4)
                        Exit For
                    Else
                        DelayMS(50)                         'Failed retry after delay
                    End If
                Next

                ' When neither attempt passed the CRC check, the loop ran to completion and left
                ' errorcount at 3.
                If errorcount > 2 Then
                    Return FailureValue
                End If

            Catch ex As Exception
                ' Any exception during the exchange is shown in a message box and turned into the
                ' failure value.
                MessageBox.Show("Error occured in function GetRegister()", "Data Transmit Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return FailureValue
            End Try

            Return result
        End Function

        Public Function WriteRegister(register As Integer, value As Integer) As Boolean

            '**********************************************************************************************
            'Write (0x06) a register with the value.
            'Function returns True when the meter left program mode after the write
            '    Reg 127 is Setpoint.  It is stored without the decimal point.  Divide by 10 to get proper value
            '**********************************************************************************************

            Dim command(7) As Byte                  ' used to hold the command to send to the USB
            Dim rx(7) As Byte                         ' used to hold the value recieved from the command
            Dim errorcount As Integer

            errorcount = 0
            ' Every write is wrapped by EnterProgramMode and ExitProgramMode; if entering fails
            ' nothing is written and False is returned.
            If EnterProgramMode() = True Then
                command(0) = Address                            ' Meter Address
                command(1) = 6                      ' 06 = write command
                command(3) = register And &HFFS     ' Register number LSB
                command(2) = (register >> 8) And &HFFS  ' Register number MSB
                command(5) = value And &HFFS        ' Value is LSB
                ' Negative values go out as 16-bit two's complement: -250, a setpoint of -25.0,
                ' yields &HFF then &H06.
                command(4) = (value >> 8) And &HFFS ' Value is MSB
                'Add the CRC to the data
                System.Array.Copy(GetCRC(command, 6), rx, 2)
                command(6) = rx(0)
                command(7) = rx(1)

                ' A write is confirmed by the device echoing the frame; only the two CRC bytes of
                ' the echo are compared, with a 50 ms pause before each retry.
                For errorcount = 0 To 2             ' Try three times
                    ' send the command to the meter which should echo back
                    rx = USB.Send(command, 8)

                    ' test the results
                    If command(6) = rx(6) And command(7) = rx(7) Then
                        Exit For
                    Else
                        DelayMS(50)                 'pause after failure before next retry
                    End If
                Next
                ' No echo in three attempts: program mode is still left, but the write failed.
                If errorcount > 2 Then
                    ExitProgramMode()
                    Return False
                End If
            Else
                Return False
            End If

            Return ExitProgramMode()                ' Exit the Program Mode and leave

        End Function

        ''' <summary>
        ''' The array must end with an entry whose Register is zero or less, which stops the loop;
        ''' without one the loop reads past the end and throws, since nothing here catches it. All
        ''' entries are written inside one program-mode session.
        ''' </summary>
        Public Function WriteRegister(data() As RegisterData) As Boolean
            'Write an array of registers and values to the controller

            Dim command(7) As Byte                  ' used to hold the command to send to the USB
            Dim rx(7) As Byte                 ' used to hold the value recieved from the command
            Dim i As Integer
            Dim errorcount As Integer

            If EnterProgramMode() = True Then
                i = 0
                Do While data(i).Register > 0
                    command(0) = Address                            ' Meter Address
                    command(1) = 6                          ' 06 = write command
                    command(3) = data(i).Register And &HFFS               ' Register number LSB
                    command(2) = (data(i).Register >> 8) And &HFFS    ' Register number MSB
                    command(5) = data(i).Value And &HFFS               ' Value is LSB
                    command(4) = (data(i).Value >> 8) And &HFFS        ' Value is MSB

                    'Add the CRC to the data
                    System.Array.Copy(GetCRC(command, 6), rx, 2)
                    command(6) = rx(0)
                    command(7) = rx(1)

                    For errorcount = 0 To 2 'Try three times
                        ' send the command to the meter which should echo back
                        rx = USB.Send(command, 8)

                        ' test the results
                        If command(6) = rx(6) And command(7) = rx(7) Then
                            Exit For
                        Else
                            DelayMS(50) 'pause after failure before next retry
                        End If
                    Next
                    If errorcount > 2 Then
                        ExitProgramMode()
                        CommError = True
                        Return False
                    End If
                    i += 1 ' point to the next register

                Loop
            Else
                ' Unlike the single-register overload, a failed entry into program mode also sets
                ' CommError here.
                CommError = True
                Return False
            End If
            Return ExitProgramMode()

        End Function

        ''' <summary>
        ''' Function 5 frame: bytes 2 and 3 hold the bit offset, with byte 2 always 0, so only
        ''' offsets 0 to 255 can be reached; bytes 4 and 5 are &amp;HFF00 for a nonzero value and
        ''' &amp;H0000 for zero.
        ''' </summary>
        Public Function WriteBitRegister(register As Integer, value As Integer) As Boolean
            'Write a register in the form of a bit position 
            '****************************************************************************************
            ' Write bit command (05H). The value specifies the state of the bit
            '****************************************************************************************

            Dim command(7) As Byte                  ' used to hold the command to send to the USB
            Dim rx(7) As Byte                 ' used to hold the value recieved from the command
            Dim errorcount As Integer

            If EnterProgramMode() = True Then
                command(0) = Address                    ' Meter Address
                command(1) = 5                          ' 05 = write bit command
                command(2) = 0                          ' bit offset MSB
                command(3) = register And &HFFS         ' bit offset LSB
                If value = 0 Then command(4) = 0 Else command(4) = &HFFS  ' Bit significates which state the bit takes
                command(5) = 0

                'Add the CRC to the data
                System.Array.Copy(GetCRC(command, 6), rx, 2)
                command(6) = rx(0)
                command(7) = rx(1)

                ' Up to three attempts checked against the echoed CRC bytes, with no pause between
                ' them.
                For errorcount = 0 To 2          ' Try three times
                    ' send the command to the meter which should echo back
                    rx = USB.Send(command, 8)

                    ' test the results
                    If command(6) = rx(6) And command(7) = rx(7) Then
                        Exit For
                    End If
                Next
                If errorcount > 2 Then
                    ExitProgramMode()
                    Return False
                End If
            Else
                CommError = True
                Return False
            End If

            Return ExitProgramMode()
        End Function

        ''' <summary>
        ''' Same list rule as the WriteRegister overload: the loop stops at the first entry whose
        ''' Register is zero or less, and every bit is written within one program-mode session.
        ''' </summary>
        Public Function WriteBitRegister(data() As RegisterData) As Boolean

            Dim command(7) As Byte                  ' used to hold the command to send to the USB
            Dim rx(7) As Byte                 ' used to hold the value recieved from the command
            Dim i As Integer
            Dim errorcount As Integer

            If EnterProgramMode() = True Then

                i = 0
                Do While data(i).Register > 0

                    command(0) = Address                            ' Meter Address
                    command(1) = 5                          ' 05 = write bit command
                    command(2) = 0                          ' bit offset MSB
                    command(3) = data(i).Register And &HFFS               ' bit offset LSB
                    If data(i).Value = 0 Then command(4) = 0 Else command(4) = &HFFS  ' Bit significates which state the bit takes
                    command(5) = 0                              ' Pad the bit state data so command length is 6 bytes. CRC can
                    '                                       ' fit nicely in bytes 6 and 7

                    'Add the CRC to the data
                    System.Array.Copy(GetCRC(command, 6), rx, 2)
                    command(6) = rx(0)
                    command(7) = rx(1)

                    For errorcount = 0 To 2          ' Try three times
                        ' send the command to the meter which should echo back
                        rx = USB.Send(command, 8)

                        ' test the results
                        If command(6) = rx(6) And command(7) = rx(7) Then
                            Exit For
                        End If
                    Next
                    If errorcount > 2 Then
                        CommError = True
                        Return False
                    End If
                    i += 1      '  point to the next register
                Loop

            Else
                CommError = True
                Return False
            End If

            Return ExitProgramMode()

        End Function

        ''' <summary>
        ''' Function 1 frame reading one bit: bytes 2 and 3 give the bit offset with a zero high
        ''' byte, and bytes 4 and 5 a count of 1. Byte 3 of the reply is the first data byte, whose
        ''' low bit holds the requested bit, and that whole byte is returned.
        ''' </summary>
        Private Function GetBitRegister(register As Integer) As Short
            '************************************************************************************************
            'Read (0x01) the requested bit
            'Return the value in decimal
            'If less than zero then an error has occured
            '************************************************************************************************

            Dim errorcount As Integer
            Dim command(7) As Byte                  ' used to hold the command to send to the USB
            Dim rx(7) As Byte                 ' used to hold the value recieved from the command

            Try
                ' build up the command to read a bit from the meter
                command(0) = Address                    ' Meter Address
                command(1) = 1                          ' 01 = read bit command
                command(2) = 0
                command(3) = register And &HFFS     ' Register number LSB
                command(4) = 0
                command(5) = 1                           'Number of bits to read is just one
                'Add the CRC to the data
                System.Array.Copy(GetCRC(command, 6), rx, 2)
                command(6) = rx(0)
                command(7) = rx(1)

                For errorcount = 1 To 2             ' Try twice
                    ' send the command to the meter and get its answer
                    rx = USB.Send(command, 6)

                    ' read the results
                    If ValidateCRC(rx, 6) Then
                        CommError = False
                        ' A reply that passes the CRC check clears CommError.
                        Return rx(3)
                    Else
                        DelayMS(50)                 'pause after failure before next retry
                    End If
                Next

            Catch ex As Exception
                MessageBox.Show("Error occured in function GetRegister()", "Data Transmit Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                CommError = True
                Return -32768
            End Try

        End Function

        ''' <summary>
        ''' Enters program mode with two writes that must both echo correctly within one attempt:
        ''' value 5 to register &amp;H0300, then value 0 to register &amp;H1500. Up to six attempts
        ''' 50 ms apart; True only when both echoes match.
        ''' </summary>
        Private Function EnterProgramMode() As Boolean
            Dim command(7) As Byte              ' used to hold the command to send to the USB and to hold the return
            Dim rx(7) As Byte
            Dim errorcount As Integer

            ' first write the value 5 to register 0x0300
            command(0) = Address            ' meter address
            command(1) = 6                  ' 06 = write command
            command(2) = 3                  ' register number MSB
            command(3) = 0                  ' register number LSB
            command(4) = 0                  ' value MSB
            command(5) = 5                  ' value LSB

            ' write the data for the command
            System.Array.Copy(GetCRC(command, 6), rx, 2)
            command(6) = rx(0)
            command(7) = rx(1)

            For errorcount = 0 To 5
                rx = USB.Send(command, 8)
                ' test the results
                If rx(6) = command(6) And rx(7) = command(7) Then

                    ' Only bytes 2 and 5 change, so the second frame reuses the address, function
                    ' code and bytes 3 and 4 of the first, and needs a fresh CRC.
                    command(2) = &H15               '  register number MSB
                    command(5) = 0                  '  value LSB

                    ' write the data for the command
                    System.Array.Copy(GetCRC(command, 6), rx, 2)
                    command(6) = rx(0)
                    command(7) = rx(1)

                    rx = USB.Send(command, 8)
                    ' test the results
                    If rx(6) = command(6) And rx(7) = command(7) Then
                        Return True
                    End If
                End If
                DelayMS(50)
            Next
            Return False

        End Function

        ''' <summary>
        ''' Mirrors EnterProgramMode: value 6 to register &amp;H0300, then value 0 to register
        ''' &amp;H1600, both echoed within one attempt, up to six attempts 50 ms apart.
        ''' </summary>
        Private Function ExitProgramMode() As Boolean
            Dim command(7) As Byte                          ' used to hold the command to send to the USB
            Dim rx(7) As Byte                               ' used to hold the value recieved from the command
            Dim errorcount As Integer

            command(0) = Address                            ' Meter address
            command(1) = 6
            command(2) = 3
            command(3) = 0
            command(4) = 0
            command(5) = 6
            System.Array.Copy(GetCRC(command, 6), rx, 2)
            command(6) = rx(0)
            command(7) = rx(1)

            For errorcount = 0 To 5
                'send the command to the meter which should echo back
                rx = USB.Send(command, 8)

                ' test the results
                If rx(6) = command(6) And rx(7) = command(7) Then
                    command(2) = &H16               'register number MSB
                    command(5) = 0                  'LSB
                    System.Array.Copy(GetCRC(command, 6), rx, 2)
                    command(6) = rx(0)
                    command(7) = rx(1)

                    rx = USB.Send(command, 8)

                    ' test the results. If true then return true else loop until failure
                    If rx(6) = command(6) And rx(7) = command(7) Then
                        Return True
                    End If

                End If
                'Delay
                DelayMS(50)
            Next

            Return False

        End Function

        ''' <summary>
        ''' Two modes. While a MeterInfoClass request is active, a click on a powered meter picks it
        ''' as the target and a click on an unpowered one cancels the request. Otherwise a left
        ''' click is tested against three 16-pixel squares near the bottom of the photo: edit at x
        ''' 18-33, down at x 75-90, up at x 131-146, all at y 77-92.
        ''' </summary>
        Private Sub MeterPhoto_MouseDown(sender As Object, e As MouseEventArgs) Handles MeterPhoto.MouseDown
            If MeterInfoClass.RequestIsActive = True Then
                'A Meter must be chosen from this click
                If IsPowered = True Then
                    MeterInfoClass.ThisMeter = Me
                    MeterInfoClass.TaskIsReady = True
                Else
                    MeterInfoClass.RequestIsActive = False
                End If
            Else

                If e.Button = MouseButtons.Left Then
                    If IsPowered = True Then
                        Dim newsetp As Double
                        ' Coordinates are relative to the photo; this square lies under the red
                        ' star.
                        If e.X >= 18 And e.X <= 33 And e.Y >= 77 And e.Y <= 92 Then
                            'Starts the process to edit the setpoint
                            MeterInfoClass.ThisMeter = Me                                       'Identify which meter controller
                            ' Editing does not start here; this only posts the EditSetPoint task,
                            ' so the click handler sends nothing on the port.
                            MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.EditSetPoint 'Identify the task to be executed
                            MeterInfoClass.TaskRequestAbortTime = Now.AddSeconds(10)            'Set the timeout to be 10 Seconds
                            MeterInfoClass.RequestIsActive = True
                            MeterInfoClass.TaskIsReady = True
                        ElseIf e.X >= 75 And e.X <= 90 And e.Y >= 77 And e.Y <= 92 Then
                            'Decrement the setpoint by 0.1 until the mouse up event
                            If EditingSetpoint = True Then
                                ' Stepping works only while editing, when the textbox holds the
                                ' setpoint written by BeginEditSetpoint; otherwise it shows the
                                ' live temperature and the click does nothing.
                                newsetp = CDbl(txbTemperature.Text)
                                ' One step is taken at once, sized by the display resolution: at
                                ' 100.0 with resolution 0.1 the text becomes 99.9 before the
                                ' repeat starts.
                                If newsetp > Data.MinimumSetpoint Then
                                    If Data.DisplayResolution = Resolution.ZeroPointOne Then
                                        newsetp = newsetp - 0.1
                                        txbTemperature.Text = Format(newsetp, "0.0")
                                    Else
                                        newsetp = newsetp - 1
                                        txbTemperature.Text = Format(newsetp, "0")
                                    End If
                                    RunSetpointFlag = True
                                    ' RunSetpointDown rereads the text just written and keeps
                                    ' stepping while RunSetpointFlag stays True.
                                    RunSetpointDown()
                                End If
                            End If
                        ElseIf e.X >= 131 And e.X <= 146 And e.Y >= 77 And e.Y <= 92 Then
                            'Increment the setpoint by 0.1 until the mouse up event
                            If EditingSetpoint = True Then
                                newsetp = CDbl(txbTemperature.Text)
                                If newsetp < Data.MaximumSetpoint Then
                                    If Data.DisplayResolution = Resolution.ZeroPointOne Then
                                        newsetp = newsetp + 0.1
                                        txbTemperature.Text = Format(newsetp, "0.0")
                                    Else
                                        newsetp = newsetp + 1
                                        txbTemperature.Text = Format(newsetp, "0")
                                    End If
                                    RunSetpointFlag = True
                                    RunSetpointUp()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        Private Sub MeterPhoto_MouseUp(sender As Object, e As MouseEventArgs) Handles MeterPhoto.MouseUp
            ' Releasing the button on the photo ends either stepping loop.
            RunSetpointFlag = False
        End Sub

        ''' <summary>
        ''' Accelerating repeat: after a 700 ms wait, 20 steps at 200 ms, 20 at 100 ms, 40 at 50 ms,
        ''' then one every 10 ms. Each step adds 0.1, so holding about 8.7 s adds 8.0 degrees, after
        ''' which it climbs about 10 degrees a second until MaximumSetpoint.
        ''' </summary>
        Public Sub RunSetpointUp()                      'call this function as a thread
            Dim counter As Integer = 0
            Dim newsetp As Double
            newsetp = CDbl(txbTemperature.Text)           'Take the value displayed in the textbox and run the set point up
            DelayMS(700)
            Do While RunSetpointFlag = True
                ' counter stops at 80, so from then on the fastest branch runs on every pass.
                If counter < 20 Then
                    counter += 1
                    newsetp += 0.1
                    DelayMS(200)
                ElseIf counter < 40 Then
                    counter += 1
                    newsetp += 0.1
                    DelayMS(100)
                ElseIf counter < 80 Then
                    counter += 1
                    newsetp += 0.1
                    DelayMS(50)
                Else
                    newsetp += 0.1
                    DelayMS(10)
                End If
                If newsetp > Data.MaximumSetpoint Then newsetp = Data.MaximumSetpoint ' limit the top value for safety
                ' Always steps by 0.1 and formats to one decimal, whatever DisplayResolution is.
                txbTemperature.Text = newsetp.ToString("0.0")

            Loop

        End Sub

        ''' <summary>
        ''' Same timing as RunSetpointUp, taking 0.1 off per step and stopping at MinimumSetpoint.
        ''' </summary>
        Public Sub RunSetpointDown()                    'call this function as a thread
            Dim counter As Integer = 0
            Dim newsetp As Double
            newsetp = CDbl(txbTemperature.Text)            'Take the value displayed in the textbox and run the set point down
            DelayMS(700)
            Do While RunSetpointFlag = True
                If counter < 20 Then
                    counter += 1
                    newsetp -= 0.1
                    DelayMS(200)
                ElseIf counter < 40 Then
                    counter += 1
                    newsetp -= 0.1
                    DelayMS(100)
                ElseIf counter < 80 Then
                    counter += 1
                    newsetp -= 0.1
                    DelayMS(50)
                Else
                    newsetp -= 0.1
                    DelayMS(10)
                End If
                If newsetp < Data.MinimumSetpoint Then newsetp = Data.MinimumSetpoint ' limit the setpoint to minimum
                txbTemperature.Text = newsetp.ToString("0.0")
            Loop

        End Sub

        '****************************************************************************************************************
        'Editing Setpoint Temperature methods.
        Public Sub BeginEditSetpoint()
            ' Replaces the live temperature in the textbox with the setpoint read from the device
            ' and unlocks the textbox; the star brought forward here is what the user clicks to
            ' finish.
            Try
                EditingSetpoint = True                  ' Start edit mode
                txbTemperature.ContextMenuStrip = Nothing
                RedStar.BringToFront()                  'Bring the edit star forward so Setpoint can be edited
                'Take the old value of the Data.Setpoint and load it into the textbox
                txbTemperature.Text = GetSetpoint().ToString("0.0")
                txbTemperature.ReadOnly = False         'Can now edit the value
            Catch ex As Exception
                ' Any exception while reading or showing the setpoint undoes the edit state, so
                ' the textbox stays read-only.
                EditingSetpoint = False                 ' Not a valid temperature so editing is not allowed
                RedStar.SendToBack()
                txbTemperature.ReadOnly = True
            End Try
        End Sub

        ''' <summary>
        ''' Writes the typed value through SetSetpoint, which clamps it to the setpoint range, then
        ''' GetTemperature puts the live reading back in the textbox. CDbl throws on text that is
        ''' not a number, and RedStar_MouseUp only posts this task when IsDouble accepts the text.
        ''' </summary>
        Public Sub EndEditSetpoint()            'Called from main program loop
            'Save the new Setpoint to the Data.Setpoint
            'Save data.Setpoint to the Setpoint Register

            SetSetpoint(CDbl(txbTemperature.Text))
            GetTemperature()
            txbTemperature.ReadOnly = True
            EditingSetpoint = False

        End Sub

        ''' <summary>
        ''' Clicking the star ends the edit: the star goes behind the photo at once, and either an
        ''' EndEditSetPoint task is posted or, when IsDouble rejects the text, editing is dropped
        ''' and the textbox locked without writing anything.
        ''' </summary>
        Private Sub RedStar_MouseUp(sender As Object, e As MouseEventArgs) Handles RedStar.MouseUp
            If e.Button = MouseButtons.Left Then    'Only end the edit mode when mouse is the left button
                RedStar.SendToBack()
                If IsDouble(txbTemperature.Text, Double.MinValue, Double.MaxValue) Then
                    'Need to initiate a setpoint change from the main program loop
                    'Set the controller task class to identify the controller and the task
                    'The flag RequestIsActive is checked in the mainloop to see if there is a request for a task.
                    'This is done so that the main loop executes the request rather than this code since the
                    'Serial port is already busy talking to this meter upon this mouse up event and queuing the 
                    'request avoids conflict over the serial port
                    MeterInfoClass.ThisMeter = Me                       'Identify which meter controller
                    MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.EndEditSetPoint 'Identify the task to be executed
                    MeterInfoClass.TaskRequestAbortTime = Now.AddSeconds(10)            'Set the timeout to be 10 Seconds
                    MeterInfoClass.RequestIsActive = True
                    MeterInfoClass.TaskIsReady = True
                Else
                    ' The rejected text stays on screen until the next successful GetTemperature
                    ' replaces it.
                    txbTemperature.ReadOnly = True
                    EditingSetpoint = False
                End If
            End If
        End Sub


    End Class

End Module
