<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Private, so only code in this partial class can reach it. It has no initializer, so until
    ''' assigned it is Nothing if MypHData is a class, or a value with every member zeroed if it is
    ''' a structure.
    ''' </summary>
    Private pHstatData As MypHData
    ''' <summary>
    ''' The same default rule holds for pHReagentData. Code that reads it before any assignment gets
    ''' Nothing or all-zero members, never values entered on the form.
    ''' </summary>
    Private pHReagentData As InfReagentStruct
    ''' <summary>
    ''' Boolean fields start False, so any handler that tests BlockpHStatTabTimerStart before
    ''' something sets it sees False.
    ''' </summary>
    Private BlockpHStatTabTimerStart As Boolean

    ''' <summary>
    ''' Integer fields start at 0, so code that branches on pHCalibrationStep sees 0 until a step
    ''' value is assigned.
    ''' </summary>
    Private pHCalibrationStep As Integer

    ''' <summary>
    ''' Starts False; it only changes when code in this class assigns it.
    ''' </summary>
    Private CalibrationStop As Boolean

    Private TerminateRequested As Boolean
    ''' <summary>
    ''' Public, unlike most state here, so any class holding a reference to this form can read or
    ''' replace MyTC directly. Until assigned it holds the default for ContDefs.
    ''' </summary>
    Public MyTC As ContDefs

    ''' <summary>
    ''' Private flag; starts False.
    ''' </summary>
    Private AbortRequest As Boolean
    ''' <summary>
    ''' Public, so other classes can set or read InitializationSuccessFlag and
    ''' NewSyringeConfiguredFlag. Both start False until some code assigns them.
    ''' </summary>
    Public InitializationSuccessFlag As Boolean
    Public NewSyringeConfiguredFlag As Boolean
    ''' <summary>
    ''' Private; starts False like the other flags.
    ''' </summary>
    Private GlobalAbortFlag As Boolean

    ''' <summary>
    ''' Holds the default for TimedMyLogData until assigned.
    ''' </summary>
    Private TimedLogData As TimedMyLogData

    ''' <summary>
    ''' Holds the default for MyTAData until assigned. TATimer below is an independent timer with
    ''' its own Interval and Enabled state.
    ''' </summary>
    Private TAData As MyTAData

    ''' <summary>
    ''' Private through Dim; starts False.
    ''' </summary>
    Dim CAPauseFlag As Boolean
    ''' <summary>
    ''' CAInfo_1 and CAInfo_2 are separate fields of one type. If MyCAInfo is a structure, assigning
    ''' one to the other copies its members. If it is a class, both names would afterwards refer to
    ''' the same object, and a change through either would show in both.
    ''' </summary>
    Dim CAInfo_1 As MyCAInfo
    Dim CAInfo_2 As MyCAInfo
    ''' <summary>
    ''' Date is a value type whose default is Date.MinValue. Subtracting CAProgramStartTime from Now
    ''' before it is set gives a very large TimeSpan rather than an error.
    ''' </summary>
    Dim CAProgramStartTime As Date

    ''' <summary>
    ''' Holds the default for MyPAProg until assigned.
    ''' </summary>
    Private PAProg As MyPAProg

    ''' <summary>
    ''' Integer; starts at 0 until assigned.
    ''' </summary>
    Private MCAddress As Integer

    ''' <summary>
    ''' String that starts as Nothing, not as text, so calling string members on PBDataAnswer before
    ''' it is set throws.
    ''' </summary>
    Private PBDataAnswer As String
    ''' <summary>
    ''' Holds the default for MyPBData until assigned.
    ''' </summary>
    Private PBData As MyPBData

    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Private ExitTemperatureTimerFlag As Boolean

    ''' <summary>
    ''' In the standard designer pattern, components that need disposal are added to this container,
    ''' and disposing the container disposes each of them in turn.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuPBAboutRalnolio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblInfSolutionTemp As Windows.Forms.Label
    Friend WithEvents lblInfSolutionpH As Windows.Forms.Label
    ''' <summary>
    ''' Points added to a Chart series stay until removed or cleared. The visible X range depends on
    ''' the axis Minimum and Maximum or on automatic scaling, not on how many points exist.
    ''' </summary>
    Friend WithEvents Chart1 As Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Label54 As Windows.Forms.Label
    Friend WithEvents gbxpH As Windows.Forms.GroupBox
    ''' <summary>
    ''' Enabled on these buttons can be toggled independently, so any rule that only one of start,
    ''' stop and resume is usable at a time has to be enforced by code that sets each button.
    ''' </summary>
    Friend WithEvents btnpHStart As Windows.Forms.Button
    Friend WithEvents pnlpHStat As Windows.Forms.Panel
    Friend WithEvents btnpHStop As Windows.Forms.Button
    Friend WithEvents btnpHResume As Windows.Forms.Button
    Friend WithEvents btnShowpH As Windows.Forms.Button
    Friend WithEvents lblInitpH As Windows.Forms.Label
    Friend WithEvents gbxpHCalibration As Windows.Forms.GroupBox
    Friend WithEvents gbxpHStep As Windows.Forms.GroupBox
    Friend WithEvents btnLoadpH As Windows.Forms.Button
    Friend WithEvents lblStepInstruction As Windows.Forms.Label
    ''' <summary>
    ''' Reading and buffer values typed here are Strings, and the decimal separator Double.Parse
    ''' expects follows the current culture unless a culture is passed.
    ''' </summary>
    Friend WithEvents txbpHReading As Windows.Forms.TextBox
    Friend WithEvents Label58 As Windows.Forms.Label
    Friend WithEvents txbpHTemperature As Windows.Forms.TextBox
    Friend WithEvents Label57 As Windows.Forms.Label
    Friend WithEvents txbBufferpH As Windows.Forms.TextBox
    Friend WithEvents lblpH As Windows.Forms.Label
    Friend WithEvents Label55 As Windows.Forms.Label
    Friend WithEvents Label56 As Windows.Forms.Label
    ''' <summary>
    ''' rdoNone and rdoNonePump2 follow the usual radio rule: each change raises CheckedChanged on
    ''' the button being cleared as well as the one being set.
    ''' </summary>
    Friend WithEvents rdoNone As Windows.Forms.RadioButton
    Friend WithEvents rdoNonePump2 As Windows.Forms.RadioButton
    Friend WithEvents btnResetChart As Windows.Forms.Button
    Friend WithEvents btnCAPrime As Windows.Forms.Button
    Friend WithEvents btnAbortCalibration As Windows.Forms.Button
    Friend WithEvents TemperatureControllerToolStripMenuItem1 As Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnalogFindTC As Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnalogLogTemp As Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite the cbx prefix, this is a CheckBox. CheckedChanged fires when code sets Checked as
    ''' well as on user clicks.
    ''' </summary>
    Friend WithEvents cbxInfpHUseController As Windows.Forms.CheckBox
    ''' <summary>
    ''' A Button raises Click only while Enabled is True.
    ''' </summary>
    Friend WithEvents btnUserPrime As Windows.Forms.Button


End Class
