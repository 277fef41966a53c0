''' <summary>
''' Checks the motor tab: every call here begins with the motor group and ends with the box index,
''' and the X, Y and Z position labels follow each setting, move and read. The constructor
''' initializes communication and empties the log, so each test's final Sent sees only its own
''' calls. Positions are kept per group and per box index, so changing either and reading back
''' returns what was set there.
''' </summary>
Public Class MotorTests
    Inherits FormTest

    Public Sub New()
        InitializeCommunication()
        Sent()
    End Sub

    Private Sub ClickEach(ParamArray names() As String)
        For Each name In names
            Click(name)
        Next
    End Sub

    ''' <summary>
    ''' Control names are built as MotorX, MotorY or MotorZ followed by the suffix, so one call
    ''' fills the same setting on all three axes.
    ''' </summary>
    Private Sub SetAxes(control As String, x As Decimal, y As Decimal, z As Decimal)
        SetValue("MotorX" & control, x)
        SetValue("MotorY" & control, y)
        SetValue("MotorZ" & control, z)
    End Sub

    ''' <summary>
    ''' Label texts in X, Y, Z order, matching the value order of the all-axes calls.
    ''' </summary>
    Private Function Positions() As String()
        Return {LabelText("MotorXPositionLabel"), LabelText("MotorYPositionLabel"), LabelText("MotorZPositionLabel")}
    End Function

    <Fact>
    Public Sub MotorGroupGoesToMotorCallsAndAChangeRereadsThePositions()
        SetAxes("InitialPositionControl", 1, 2, 3)
        Click("AllMotorsPositionButton")
        Dim group = Find(Of ComboBox)("MotorGroupControl")
        ' Selecting index 3 sends a position read for group 3 at once; index 0 maps to group -1,
        ' as the expected calls show.
        group.SelectedIndex = 3
        SetAxes("InitialPositionControl", 7, 8, 9)
        Click("AllMotorsPositionButton")
        group.SelectedIndex = 0
        ' Back on group -1 the labels show the 1, 2, 3 set there, not the 7, 8, 9 set for group 3.
        Assert.Equal({"1", "2", "3"}, Positions())
        group.SelectedIndex = 3
        Assert.Equal({"7", "8", "9"}, Positions())
        Assert.Equal({"SetMotorInitialPositionAllAxes -1 1 2 3 0",
                      "GetMotorPositionAllAxes 3 0",
                      "SetMotorInitialPositionAllAxes 3 7 8 9 0",
                      "GetMotorPositionAllAxes -1 0",
                      "GetMotorPositionAllAxes 3 0"}, Sent())
    End Sub

    <Fact>
    Public Sub AccelerationGoesToEachAxisAndToAll()
        SetAxes("AccelerationControl", 100, 200, 300)
        ClickEach("MotorXAccelerationButton", "MotorYAccelerationButton", "MotorZAccelerationButton", "AllMotorsAccelerationButton")
        ' Axis numbers are 0 for X, 1 for Y and 2 for Z, and the all-axes call carries the three
        ' values in that order.
        Assert.Equal({"SetMotorAcceleration -1 0 100 0",
                      "SetMotorAcceleration -1 1 200 0",
                      "SetMotorAcceleration -1 2 300 0",
                      "SetMotorAccelerationAllAxes -1 100 200 300 0"}, Sent())
    End Sub

    <Fact>
    Public Sub SpeedGoesToEachAxisAndToAll()
        SetAxes("SpeedControl", 400, 500, 600)
        ClickEach("MotorXSpeedButton", "MotorYSpeedButton", "MotorZSpeedButton", "AllMotorsSpeedButton")
        Assert.Equal({"SetMotorSpeed -1 0 400 0",
                      "SetMotorSpeed -1 1 500 0",
                      "SetMotorSpeed -1 2 600 0",
                      "SetMotorSpeedAllAxes -1 400 500 600 0"}, Sent())
    End Sub

    <Fact>
    Public Sub InitialPositionGoesToEachAxisAndToAllAndShows()
        SetAxes("InitialPositionControl", 10, 20, 30)
        ClickEach("MotorXInitialPositionButton", "MotorYInitialPositionButton", "MotorZInitialPositionButton")
        ' The labels take the new values without any read, since no GetMotorPosition call appears
        ' in the log.
        Assert.Equal({"10", "20", "30"}, Positions())
        SetAxes("InitialPositionControl", -1, -2, -3)
        Click("AllMotorsPositionButton")
        Assert.Equal({"-1", "-2", "-3"}, Positions())
        Assert.Equal({"SetMotorInitialPosition -1 0 10 0",
                      "SetMotorInitialPosition -1 1 20 0",
                      "SetMotorInitialPosition -1 2 30 0",
                      "SetMotorInitialPositionAllAxes -1 -1 -2 -3 0"}, Sent())
    End Sub

    <Fact>
    Public Sub MoveAbsoluteGoesToEachAxisAndToAllAndShowsTheTarget()
        SetAxes("MoveAbsoluteControl", 1000, -500, 42)
        ClickEach("MotorXMoveAbsoluteButton", "MotorYMoveAbsoluteButton", "MotorZMoveAbsoluteButton")
        Assert.Equal({"1000", "-500", "42"}, Positions())
        SetAxes("MoveAbsoluteControl", 7, 8, 9)
        Click("AllMotorsMoveAbsoluteButton")
        Assert.Equal({"7", "8", "9"}, Positions())
        ' MoveMotor arguments are group, axis, target, a relative flag (0 here), the move mode
        ' flag, then the box index.
        Assert.Equal({"MoveMotor -1 0 1000 0 0 0",
                      "MoveMotor -1 1 -500 0 0 0",
                      "MoveMotor -1 2 42 0 0 0",
                      "MoveMotorAllAxes -1 7 8 9 0 0 0"}, Sent())
    End Sub

    <Fact>
    Public Sub MoveRelativeGoesToEachAxisAndToAllAndAddsTheStep()
        SetAxes("InitialPositionControl", 100, 100, 100)
        Click("AllMotorsPositionButton")
        SetAxes("MoveRelativeControl", 10, -20, 30)
        ClickEach("MotorXMoveRelativeButton", "MotorYMoveRelativeButton", "MotorZMoveRelativeButton")
        ' Each relative move adds its step: 100 + 10 = 110, 100 - 20 = 80, 100 + 30 = 130. The
        ' all-axes move adds again, giving 120, 60, 160.
        Assert.Equal({"110", "80", "130"}, Positions())
        Click("AllMotorsMoveRelativeButton")
        Assert.Equal({"120", "60", "160"}, Positions())
        Click("AllMotorsReadPositionButton")
        Assert.Equal({"120", "60", "160"}, Positions())
        Assert.Equal({"SetMotorInitialPositionAllAxes -1 100 100 100 0",
                      "MoveMotor -1 0 10 1 0 0",
                      "MoveMotor -1 1 -20 1 0 0",
                      "MoveMotor -1 2 30 1 0 0",
                      "MoveMotorAllAxes -1 10 -20 30 1 0 0",
                      "GetMotorPositionAllAxes -1 0"}, Sent())
    End Sub

    <Fact>
    Public Sub MoveModeSwitchOnMakesEveryMoveReturnAtOnce()
        Find(Of WindowsForms.Switch)("MotorMoveModeSwitch").Value = True
        SetAxes("MoveAbsoluteControl", 1, 2, 3)
        SetAxes("MoveRelativeControl", 4, 5, 6)
        ClickEach("MotorXMoveAbsoluteButton", "MotorYMoveAbsoluteButton", "MotorZMoveAbsoluteButton", "AllMotorsMoveAbsoluteButton",
                  "MotorXMoveRelativeButton", "MotorYMoveRelativeButton", "MotorZMoveRelativeButton", "AllMotorsMoveRelativeButton")
        ' The switch changes only the fifth argument, to 1, for both absolute and relative moves.
        Assert.Equal({"MoveMotor -1 0 1 0 1 0",
                      "MoveMotor -1 1 2 0 1 0",
                      "MoveMotor -1 2 3 0 1 0",
                      "MoveMotorAllAxes -1 1 2 3 0 1 0",
                      "MoveMotor -1 0 4 1 1 0",
                      "MoveMotor -1 1 5 1 1 0",
                      "MoveMotor -1 2 6 1 1 0",
                      "MoveMotorAllAxes -1 4 5 6 1 1 0"}, Sent())
    End Sub

    <Fact>
    Public Sub ReadPositionShowsWhatTheBoxReports()
        SetAxes("InitialPositionControl", 5, 6, 7)
        Click("AllMotorsPositionButton")
        SetValue("BoxIndex", 1)
        SetAxes("InitialPositionControl", 15, 16, 17)
        Click("AllMotorsPositionButton")
        SetValue("BoxIndex", 0)
        ClickEach("MotorXReadPositionButton", "MotorYReadPositionButton", "MotorZReadPositionButton")
        ' Box 0 still reports 5, 6, 7 after box 1 was set to 15, 16, 17.
        Assert.Equal({"5", "6", "7"}, Positions())
        SetValue("BoxIndex", 1)
        Click("AllMotorsReadPositionButton")
        Assert.Equal({"15", "16", "17"}, Positions())
        Assert.Equal({"SetMotorInitialPositionAllAxes -1 5 6 7 0",
                      "SetMotorInitialPositionAllAxes -1 15 16 17 1",
                      "GetMotorPosition -1 0 0",
                      "GetMotorPosition -1 1 0",
                      "GetMotorPosition -1 2 0",
                      "GetMotorPositionAllAxes -1 1"}, Sent())
    End Sub

    <Fact>
    Public Sub HomingBacksOffWhereTheBackoffIsNotZeroAndEndsAtZero()
        SetAxes("MoveAbsoluteControl", 500, 600, 700)
        Click("AllMotorsMoveAbsoluteButton")
        ' With Y's backoff at zero, homing Y skips the backoff move, while X and Z keep a backoff
        ' that moves them 2000 relative.
        SetValue("MotorYHomeBackoffControl", 0)
        ' Drops the absolute move from the log so the final check starts at the first home.
        Sent()
        Click("MotorXHomeButton")
        Assert.Equal({"0", "600", "700"}, Positions())
        ClickEach("MotorYHomeButton", "MotorZHomeButton")
        ' Each axis ends at 0 even after its backoff move, because the home sequence finishes by
        ' setting the initial position to 0.
        Assert.Equal({"0", "0", "0"}, Positions())
        ClickEach("AllMotorsMoveAbsoluteButton", "AllMotorsHomeButton")
        Assert.Equal({"0", "0", "0"}, Positions())
        ' A single-axis home sends HomeMotor, HomeMotorBackoff, the backoff move if nonzero, then
        ' initial position 0. The all-axes home sends one home and one backoff call, then the
        ' moves for X and Z, then three zero positions.
        Assert.Equal({"HomeMotor -1 0 0", "HomeMotorBackoff -1 0", "MoveMotor -1 0 2000 1 0 0", "SetMotorInitialPosition -1 0 0 0",
                      "HomeMotor -1 1 0", "HomeMotorBackoff -1 0", "SetMotorInitialPosition -1 1 0 0",
                      "HomeMotor -1 2 0", "HomeMotorBackoff -1 0", "MoveMotor -1 2 2000 1 0 0", "SetMotorInitialPosition -1 2 0 0",
                      "MoveMotorAllAxes -1 500 600 700 0 0 0",
                      "HomeMotorAllAxes -1 0", "HomeMotorBackoff -1 0", "MoveMotor -1 0 2000 1 0 0", "MoveMotor -1 2 2000 1 0 0",
                      "SetMotorInitialPosition -1 0 0 0", "SetMotorInitialPosition -1 1 0 0", "SetMotorInitialPosition -1 2 0 0"}, Sent())
    End Sub

    <Fact>
    Public Sub HomeSpeedIsScaledToOneByte()
        Click("MotorHomeSpeedButton")
        ' The home speed control at its default is sent as 51 after scaling to one byte.
        Assert.Equal({"HomeMotorSpeed -1 51 0"}, Sent())
    End Sub

End Class
