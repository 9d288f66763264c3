Imports System.IO.Ports
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports ObdeVanDLL
Imports ObdeVanDLL.ControllerSupport

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A Structure is a value type, so assigning a ContDefs to another variable copies its fields.
    ''' Changing IsPresent or SerialNumber on the copy leaves the original unchanged.
    ''' </summary>
    Public Structure ContDefs
        Dim Cont As ControllerSupport.Controller
        Dim SerialNumber As String
        Dim IsPresent As Boolean
    End Structure

    Public Structure InfReagentStruct
        Dim TotalVolume_ml As Double
        Dim RemainingVolume_ml As Double
        Dim Rate As Double
    End Structure

    ''' <summary>
    ''' Integer fields of a new structure start at zero, so a fresh LoopData has StartLine,
    ''' LoopCount and TerminalCount all 0 until code sets them.
    ''' </summary>
    Public Structure LoopData
        Dim StartLine As Integer
        Dim LoopCount As Integer
        Dim TerminalCount As Integer
    End Structure

    ''' <summary>
    ''' None is 0, so it is the StepType of any MyMRStep that was never assigned. A newly declared
    ''' structure has all of its fields zeroed.
    ''' </summary>
    Public Enum MRTypeEnum As Integer
        None = 0
        TempStep = 1
        CoolingStep = 2
        HeatingStep = 3
        PumpStep = 4
    End Enum

    Public Structure MyCAData
        Dim StepHasData As Boolean
        Dim InletPort As Integer
        Dim OutletPort As Integer
        Dim Volume As Double
        Dim DeliveryRate As Double
        Dim Pause_min As Double
        Dim RefillRate As Double
        ''' <summary>
        ''' EmptyTime and StepStartTime hold DateTime.MinValue until they are set. Any elapsed-time
        ''' comparison against an unset value therefore measures from the earliest possible date.
        ''' </summary>
        Dim EmptyTime As DateTime
        Dim StepStartTime As DateTime
        Dim VolumeAlreadyAdded As Double
        Dim VolumeRemaining As Double
        Dim PauseHasBeenUsed As Boolean
        Dim PauseIsRunning As Boolean
    End Structure

    Public Structure MyCAInfo
        Dim IsActive As Boolean
        Dim Address As Integer
        ''' <summary>
        ''' StepData is an array, which is a reference type. Copying a MyCAInfo copies only the
        ''' reference, so both copies read and edit the same MyCAData elements. The array is Nothing
        ''' until it is created.
        ''' </summary>
        Dim StepData As MyCAData()
        Dim IsFilling As Boolean
        Dim CurrentStep As Integer
    End Structure

    Public Structure MyMRStep
        Dim HasData As Boolean
        Dim Address As Integer
        Dim StepType As MRTypeEnum
        Dim InletPort As Integer
        Dim OutletPort As Integer
        Dim Volume_ml As Double
        Dim Rate_mlmin As Double
        Dim RefillRate_mlmin As Double
        Dim Pause_min As Double
        Dim Temperature As Double
    End Structure

    Public Structure MyPAProg
        ''' <summary>
        ''' As with StepData, copying a MyPAProg shares this PAStep array rather than duplicating
        ''' it. Indexing the array before it is created throws a NullReferenceException.
        ''' </summary>
        Dim PAStep As MyPAStep()
        Dim Address As Integer
        Dim IsRunning As Boolean
        Dim InletPort As Integer
        Dim FillSpeed As Double
        Dim AliquoteTime As Integer
        Dim StartTime As DateTime
        Dim NextAdditionTime As DateTime
        Dim VolumeNeededPerCycle As Double
        Dim TotalVolumeNeededForExperiment As Double
        Dim VolumeRemainingInExperiment As Double
    End Structure

    Public Structure MyPAStep
        Dim DispensePort As Integer
        Dim TotalVolume As Double
        Dim Rate_mlmin As Double
        Dim AliquoteVolume As Double
        Dim HasData As Boolean
        Dim TotalVolumeDispensed As Double
        Dim IsPaused As Boolean
    End Structure

    Public Structure MyPBData
        ''' <summary>
        ''' OutputEvent is itself a structure. Setting OutputEvent.Flag persists when it is done on
        ''' a MyPBData variable or array element. It is lost when done on a MyPBData returned from a
        ''' property or function, because that value is a temporary copy.
        ''' </summary>
        Dim OutputEvent As SelectionState
        Dim Pause As Boolean
        Dim CloseDoThenIf As Boolean
        Dim CloseIfThenDo As Boolean
        Dim DoIsOpen As Boolean
        Dim IfIsOpen As Boolean
        Dim VolumeValid As Boolean
        Dim LoopDepth As Integer
        Dim ExternalCommand As String
        Dim ExitPBLoop As Boolean
        Dim CommentIndex As Integer
    End Structure

    Public Structure MyTAData
        Dim ConfirmedVoume_ml As Double
        Dim VolumeStartTime As DateTime
        Dim Address1 As Integer
        Dim Address2 As Integer
        Dim PumpInMotion As Integer
        Dim AbortRequest As Boolean
    End Structure

    ''' <summary>
    ''' String fields such as TempFileName start as Nothing, not as an empty string. Code that reads
    ''' them before they are assigned has to allow for Nothing.
    ''' </summary>
    Public Structure MyTempLog
        Dim TempFileName As String
        Dim StartTime As DateTime
        Dim IsLogging As Boolean
    End Structure

    Public Structure MypHData
        Dim IsRunning As Boolean
        Dim StopTimerFlag As Boolean
        ''' <summary>
        ''' Pump1Data and Pump2Data are nested value types. A change to a pump's fields persists
        ''' only when it is made through the MypHData variable itself, not through a copy of it or
        ''' of the pump data.
        ''' </summary>
        Dim Pump1Data As pHPumpData
        Dim Pump2Data As pHPumpData
        Dim AcidAddress As Integer
        Dim BaseAddress As Integer
        Dim AcidDelivered_ml As Double
        Dim BaseDelivered_ml As Double
        Dim AcidIsAvailable As Boolean
        Dim BaseIsAvailable As Boolean
        Dim AcidMolarity As Double
        Dim BaseMolarity As Double
        Dim ReactionVolume As Double
        Dim Gain As Double
        Dim Temperature As Double        'Required Temperature
        Dim Setpoint As Double 'This is the pH we want
        Dim StartTime As DateTime 'Start time.
        Dim LogFileName As String
        Dim IsLogging As Boolean
        Dim pHReading As Double
        Dim PumpsInitialized As Boolean 'PUmps have been set for flow direction. And have been primed.
        Dim ChartStartTime As DateTime 'The time for the first point on the chart.
    End Structure

    Public Structure SelectionState
        Dim Flag As Boolean
        ''' <summary>
        ''' Value is typed Object, so numbers stored in it are boxed. They must be converted back
        ''' with CType or DirectCast when read, and Value is Nothing until assigned.
        ''' </summary>
        Dim Value As Object
    End Structure

    Public Structure TimedMyLogData
        Dim IsActive As Boolean
        Dim FileName As String
        Dim StartTime As DateTime
    End Structure

    ''' <summary>
    ''' All Boolean fields start False, so a fresh pHPumpData reads as not in use, holding neither
    ''' acid nor reagent, and not primed until code sets them.
    ''' </summary>
    Public Structure pHPumpData
        Dim Inuse As Boolean
        Dim PumpHasAcid As Boolean
        Dim PumpHasReagent As Boolean
        Dim InletPort As Integer
        Dim OutletPort As Integer
        Dim BeenPrimed As Boolean
    End Structure

End Class
