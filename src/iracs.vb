' Exposes the IRACS.dll native library to the rest of the program as numeric command codes plus
' Declare bindings to its exported functions. Callers pick a constant and pass it to the matching
' Control or Set function. Query functions fill caller variables through ByRef arguments, and
' every function returns a Short result.
Option Explicit On
Imports System.Runtime.InteropServices
Module IRACS
    ' constant definition
    Public Const SDK_AUTO_STOP As Short = 0
    Public Const SDK_AUTO_START As Short = 1
    Public Const IRACS_AUTO_STOP As Short = 10
    Public Const IRACS_AUTO_START As Short = 11

    Public Const CAR_DRIVE_STOP As Short = 0
    Public Const CAR_DRIVE_FORWARD As Short = 1
    Public Const CAR_DRIVE_BACKWARD As Short = 2
    Public Const CAR_STEERING_CENTER As Short = 3
    Public Const CAR_STEERING_LEFT As Short = 4
    Public Const CAR_STEERING_RIGHT As Short = 5
    Public Const CAR_TURBO_ON As Short = 6
    Public Const CAR_TURBO_OFF As Short = 7

    Public Const SOUND_PLAY_STOP As Short = 0
    Public Const SOUND_PLAY_START As Short = 1
    Public Const SOUND_PLAY_LOOP As Short = 2
    Public Const SOUND_INIT_OVERLAP As Short = 3

    Public Const OPTION_RELAY_OFF As Short = 0
    Public Const OPTION_RELAY_ON As Short = 1

    Public Const ROBOQ_FORWARD_STOP As Short = 0
    Public Const ROBOQ_FORWARD_MIDDLE As Short = 1
    Public Const ROBOQ_TURN_STOP As Short = 3
    Public Const ROBOQ_TURN_LEFT As Short = 4
    Public Const ROBOQ_TURN_RIGHT As Short = 5
    Public Const ROBOQ_FORWARD_HIGH As Short = 6
    Public Const ROBOQ_FORWARD_LOW As Short = 7

    Public Const BALL_ACTION_STOP As Short = 0
    Public Const BALL_ACTION_START As Short = 1
    Public Const BALL_ACTION_CHAISE As Short = 2
    Public Const BALL_ACTION_ESCAPE As Short = 3

    ''' <summary>
    ''' Each status flag is a separate bit, so flags combine with Or and are tested with And; for
    ''' example, a status of 3 is &amp;H1 Or &amp;H2, meaning power plus forward.
    ''' </summary>
    Public Const CONTROL_STATUS_POWER As Integer = &H1
    Public Const CONTROL_STATUS_FORWARD As Integer = &H2
    Public Const CONTROL_STATUS_BACKWARD As Integer = &H4
    Public Const CONTROL_STATUS_LEFT As Integer = &H8
    Public Const CONTROL_STATUS_RIGHT As Integer = &H10
    Public Const CONTROL_STATUS_TURBO As Integer = &H20
    Public Const CONTROL_STATUS_AUTO As Integer = &H40

    ' API binding
    Public Declare Function InitIRACS Lib "IRACS.dll" _
            (ByVal licenseKey As Integer, ByVal hWnd As Integer) As Short
    ''' <summary>
    ''' The DLL writes the four ByRef Short arguments, so the caller reads the position results from
    ''' its own variables after the call.
    ''' </summary>
    Public Declare Function GetCarPosition Lib "IRACS.dll" _
            (ByRef car_x As Short, ByRef car_y As Short, _
            ByRef car_loop As Short, ByRef car_angle As Short) As Short
    Public Declare Function SetChaisePosition Lib "IRACS.dll" _
            (ByVal chaise_x As Short, ByVal chaise_y As Short) As Short

    ''' <summary>
    ''' The status is a Short while the flags are Integer; every flag is below &amp;H80, so testing
    ''' status And a flag widens the value without losing bits.
    ''' </summary>
    Public Declare Function GetControlStatus Lib "IRACS.dll" _
            (ByRef status As Short) As Short
    Public Declare Function ControlIRACS Lib "IRACS.dll" _
            (ByVal command As Short) As Short
    Public Declare Function ControlCar Lib "IRACS.dll" _
            (ByVal command As Short) As Short
    Public Declare Function ControlSound Lib "IRACS.dll" _
            (ByVal command As Short, ByVal sound_no As Short) As Short
    Public Declare Function GetBallPosition Lib "IRACS.dll" _
            (ByRef left As Short, ByRef top As Short, _
            ByRef right As Short, ByRef bottom As Short) As Short
    Public Declare Function SetBallAction Lib "IRACS.dll" _
            (ByVal command As Short, ByVal distance As Short) As Short

    ''' <summary>
    ''' A Declare without Ansi, Unicode or Auto marshals the String as ANSI text.
    ''' </summary>
    Public Declare Function ExecProgram Lib "IRACS.dll" _
            (ByVal program As String, ByVal wait_done As Short) As Short

End Module
