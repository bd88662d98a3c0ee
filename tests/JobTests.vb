''' <summary>
''' Tests call the IRACS functions the way a caller would and check what they give back. Control
''' calls are expected to return 0 and to show up as bits in the status word filled by
''' GetControlStatus, while positions and exit codes come back through arguments or the return
''' value.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub StartShowsInitIRACSAnswer()
        Using form As New Form1()
            ' Show raises Load, which is what sets the title checked next.
            form.Show()
            Assert.Equal("InitIRACS -1", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DriveSetsControlStatus()
        Dim status As Short
        Assert.Equal(0S, ControlCar(CAR_DRIVE_FORWARD))
        ControlCar(CAR_STEERING_LEFT)
        ControlCar(CAR_TURBO_ON)
        Assert.Equal(0S, GetControlStatus(status))
        ' Each flag is tested with And against its mask, so any nonzero result means that bit is
        ' set.
        Assert.NotEqual(0, status And CONTROL_STATUS_FORWARD)
        Assert.NotEqual(0, status And CONTROL_STATUS_LEFT)
        Assert.NotEqual(0, status And CONTROL_STATUS_TURBO)
        ' Backward must stay clear because only forward was driven.
        Assert.Equal(0, status And CONTROL_STATUS_BACKWARD)
    End Sub

    <Fact>
    Public Sub AutomaticControlOnAndOff()
        Dim status As Short
        ControlIRACS(IRACS_AUTO_START)
        GetControlStatus(status)
        Assert.NotEqual(0, status And CONTROL_STATUS_AUTO)
        ControlIRACS(IRACS_AUTO_STOP)
        GetControlStatus(status)
        Assert.Equal(0, status And CONTROL_STATUS_AUTO)
    End Sub

    <Fact>
    Public Sub PositionsComeBackThroughArguments()
        Dim a, b, c, d As Short
        ' The expected values are these comma-separated fields in order.
        Environment.SetEnvironmentVariable("IRACS_CAR", "120,80,2,90")
        Environment.SetEnvironmentVariable("IRACS_BALL", "10,20,30,40")
        GetCarPosition(a, b, c, d)
        Assert.Equal({120S, 80S, 2S, 90S}, {a, b, c, d})
        ' Reusing a to d means this call must overwrite all four values from the car call.
        GetBallPosition(a, b, c, d)
        Assert.Equal({10S, 20S, 30S, 40S}, {a, b, c, d})
    End Sub

    <Fact>
    Public Sub CommandsAreTaken()
        Assert.Equal(0S, SetChaisePosition(120, 80))
        Assert.Equal(0S, ControlSound(SOUND_PLAY_START, 1))
        Assert.Equal(0S, SetBallAction(BALL_ACTION_CHAISE, 50))
    End Sub

    <Fact>
    Public Sub ExecProgramWaitsForExitStatus()
        ' The return value is expected to carry the command's exit code.
        Assert.Equal(3S, ExecProgram("exit 3", 1))
    End Sub
End Class
