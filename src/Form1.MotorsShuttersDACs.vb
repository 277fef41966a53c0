' Drives a box over a serial link: three motor axes, three shutters, a shutter pulse circuit and
' twelve DAC channels. Form1_Load leaves only the initialize button usable.
' InitializeCommunicationButton_Click opens the link through InitMotorBox, enables the panels and
' sets m_CommInitialized, and every handler that calls into the box after that checks this flag
' first. Motor handlers take the group from GetMotorGroupSelection and pass it, with m_iBoxIndex,
' to the motor calls, while m_XMotorPosition, m_YMotorPosition and m_ZMotorPosition cache each
' axis position for its label. DAC values flow one way: the scroll bars and zero buttons write the
' numeric controls, and the controls' ValueChanged handlers do the sending.
Imports NationalInstruments


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the form into its pre-connection state: only the initialize button is enabled, and the
    ''' motor, shutter/DAC and digital I/O panels stay disabled until communication is set up. Any
    ''' exception raised while doing this is shown in a message box with its stack trace, and the
    ''' load still completes.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.InitializeCommunicationButton.Enabled = True
            Me.MotorPanel.Enabled = False
            Me.MotorGroupControl.SelectedIndex = 0
            Me.ShutterDACPanel.Enabled = False
            Me.DigitalIOSwitchPanel.Enabled = False

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the link with the serial settings from the five numeric controls. Convert.ToInt32
    ''' rounds each value, so 9600.0 becomes 9600. The panels are enabled and m_CommInitialized is
    ''' set only after InitMotorBox returns. If it throws, none of the lines after it run and the
    ''' form stays in its pre-connection state.
    ''' </summary>
    Private Sub InitializeCommunicationButton_Click(sender As Object, e As EventArgs) Handles InitializeCommunicationButton.Click
        InitMotorBox(Convert.ToInt32(Me.SerialPortControl.Value), _
                     Convert.ToInt32(Me.BaudRateControl.Value), _
                     Convert.ToInt32(Me.DataBitsControl.Value), _
                     Convert.ToInt32(Me.StopBitsControl.Value), _
                     Convert.ToInt32(Me.ParityControl.Value), _
                     m_iBoxIndex)
        Me.MotorPanel.Enabled = True
        Me.ShutterDACPanel.Enabled = True
        Me.DigitalIOSwitchPanel.Enabled = True
        ' Once disabled here, this button cannot trigger a second InitMotorBox call unless other
        ' code enables it again.
        Me.InitializeCommunicationButton.Enabled = False
        ' Set last, so the flag checked by the motor, shutter and DAC handlers becomes True only
        ' after the box call has returned and the panels are live.
        m_CommInitialized = True

    End Sub

    ''' <summary>
    ''' Maps the motor group drop-down to the motorGroup argument of every motor call. Index 0
    ''' becomes -1 and any other index passes through unchanged, so 0 is never sent; for example
    ''' index 2 gives 2. Form1_Load selects index 0, so -1 is the value used until the user picks
    ''' another entry.
    ''' </summary>
    Private Function GetMotorGroupSelection() As Int16
        Dim motorGroup As Int16
        If Me.MotorGroupControl.SelectedIndex = 0 Then
            motorGroup = -1
        Else
            motorGroup = CShort(Me.MotorGroupControl.SelectedIndex)
        End If
        Return motorGroup
    End Function

    ''' <summary>
    ''' Each single-axis setting handler has the same shape. It reads the group and then, only when
    ''' communication is initialized, sends the axis constant with the control's value rounded to
    ''' Int32 and the box index. Before initialization a click does nothing.
    ''' </summary>
    Private Sub MotorXAccelerationButton_Click(sender As Object, e As EventArgs) Handles MotorXAccelerationButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorAcceleration(motorGroup, XMotor, Convert.ToInt32(Me.MotorXAccelerationControl.Value), m_iBoxIndex)
        End If
    End Sub

    Private Sub MotorYAccelerationButton_Click(sender As Object, e As EventArgs) Handles MotorYAccelerationButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorAcceleration(motorGroup, YMotor, Convert.ToInt32(Me.MotorYAccelerationControl.Value), m_iBoxIndex)
        End If
    End Sub

    Private Sub MotorZAccelerationButton_Click(sender As Object, e As EventArgs) Handles MotorZAccelerationButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorAcceleration(motorGroup, ZMotor, Convert.ToInt32(Me.MotorZAccelerationControl.Value), m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' Sends all three axes in one call, reading the same per-axis acceleration controls as the
    ''' single-axis buttons, so each value matches what that axis's own button would send.
    ''' </summary>
    Private Sub AllMotorsAccelerationButton_Click(sender As Object, e As EventArgs) Handles AllMotorsAccelerationButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorAccelerationAllAxes(motorGroup, Convert.ToInt32(Me.MotorXAccelerationControl.Value), _
                                                Convert.ToInt32(Me.MotorYAccelerationControl.Value), _
                                                Convert.ToInt32(Me.MotorZAccelerationControl.Value), _
                                                m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the acceleration handlers, using SetMotorSpeed and the X speed control.
    ''' </summary>
    Private Sub MotorXSpeedButton_Click(sender As Object, e As EventArgs) Handles MotorXSpeedButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorSpeed(motorGroup, XMotor, Convert.ToInt32(Me.MotorXSpeedControl.Value), m_iBoxIndex)
        End If
    End Sub

    Private Sub MotorYSpeedButton_Click(sender As Object, e As EventArgs) Handles MotorYSpeedButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorSpeed(motorGroup, YMotor, Convert.ToInt32(Me.MotorYSpeedControl.Value), m_iBoxIndex)
        End If
    End Sub

    Private Sub MotorZSpeedButton_Click(sender As Object, e As EventArgs) Handles MotorZSpeedButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorSpeed(motorGroup, ZMotor, Convert.ToInt32(Me.MotorZSpeedControl.Value), m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' One call carries the X, Y and Z speed controls together, taken from the same controls the
    ''' single-axis speed buttons read.
    ''' </summary>
    Private Sub AllMotorsSpeedButton_Click(sender As Object, e As EventArgs) Handles AllMotorsSpeedButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorSpeedAllAxes(motorGroup, Convert.ToInt32(Me.MotorXSpeedControl.Value), _
                                       Convert.ToInt32(Me.MotorYSpeedControl.Value), _
                                       Convert.ToInt32(Me.MotorZSpeedControl.Value), _
                                       m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' Sets the X axis starting position on the box, then caches the same value as the known X
    ''' position. Later relative moves add their offsets to this cached value.
    ''' </summary>
    Private Sub MotorXInitialPositionButton_Click(sender As Object, e As EventArgs) Handles MotorXInitialPositionButton.Click

        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorInitialPosition(motorGroup, XMotor, Convert.ToInt32(Me.MotorXInitialPositionControl.Value), _
                                       m_iBoxIndex)

        End If
        ' These two lines sit after the If, so the cached position and its label take the
        ' control's value even when communication is not initialized.
        m_XMotorPosition = Convert.ToInt32(Me.MotorXInitialPositionControl.Value)
        Me.MotorXPositionLabel.Text = m_XMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Y counterpart of the X initial-position handler; the cache and label are likewise updated
    ''' outside the m_CommInitialized check.
    ''' </summary>
    Private Sub MotorYInitialPositionButton_Click(sender As Object, e As EventArgs) Handles MotorYInitialPositionButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorInitialPosition(motorGroup, YMotor, Convert.ToInt32(Me.MotorYInitialPositionControl.Value), _
                                       m_iBoxIndex)
        End If
        m_YMotorPosition = Convert.ToInt32(Me.MotorYInitialPositionControl.Value)
        Me.MotorYPositionLabel.Text = m_YMotorPosition.ToString()

    End Sub

    ''' <summary>
    ''' Z counterpart of the X initial-position handler, with the same update of m_ZMotorPosition
    ''' after the If.
    ''' </summary>
    Private Sub MotorZInitialPositionButton_Click(sender As Object, e As EventArgs) Handles MotorZInitialPositionButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorInitialPosition(motorGroup, ZMotor, Convert.ToInt32(Me.MotorZInitialPositionControl.Value), _
                                       m_iBoxIndex)
        End If
        m_ZMotorPosition = Convert.ToInt32(Me.MotorZInitialPositionControl.Value)
        Me.MotorZPositionLabel.Text = m_ZMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Sets all three starting positions in one call, then caches each one as the single-axis
    ''' handlers do. The cache and the labels are updated whether or not communication is
    ''' initialized.
    ''' </summary>
    Private Sub AllMotorsPositionButton_Click(sender As Object, e As EventArgs) Handles AllMotorsPositionButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            SetMotorInitialPositionAllAxes(motorGroup, Convert.ToInt32(Me.MotorXInitialPositionControl.Value), _
                                                 Convert.ToInt32(Me.MotorYInitialPositionControl.Value), _
                                                 Convert.ToInt32(Me.MotorZInitialPositionControl.Value), _
                                                 m_iBoxIndex)
        End If
        m_XMotorPosition = Convert.ToInt32(Me.MotorXInitialPositionControl.Value)
        m_YMotorPosition = Convert.ToInt32(Me.MotorYInitialPositionControl.Value)
        m_ZMotorPosition = Convert.ToInt32(Me.MotorZInitialPositionControl.Value)
        Me.MotorXPositionLabel.Text = m_XMotorPosition.ToString()
        Me.MotorYPositionLabel.Text = m_YMotorPosition.ToString()
        Me.MotorZPositionLabel.Text = m_ZMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Only rewrites the explanatory label; no command is sent. Every move handler reads the
    ''' switch's Value again at click time, so flipping it changes the behaviour of the next move.
    ''' </summary>
    Private Sub MotorMoveModeSwitch_StateChanged(sender As Object, e As NationalInstruments.UI.ActionEventArgs) Handles MotorMoveModeSwitch.StateChanged
        ' True selects the mode whose label says control returns as soon as movement starts. The
        ' move handlers pass 1 as the fifth MoveMotor argument in that case and 0 otherwise.
        If Me.MotorMoveModeSwitch.Value Then
            Me.MotorMoveModeLabel.Text = "Return control immediately after starting motor movement."
        Else
            Me.MotorMoveModeLabel.Text = "Return control after completing motor movement."
        End If
    End Sub

    ''' <summary>
    ''' Absolute move for X. The fourth MoveMotor argument is 0 here and 1 in the relative handlers,
    ''' and the fifth follows MotorMoveModeSwitch. After the If, the cache is set to the target: a
    ''' target of 500 makes m_XMotorPosition 500, whatever it held before.
    ''' </summary>
    Private Sub MotorXMoveAbsoluteButton_Click(sender As Object, e As EventArgs) Handles MotorXMoveAbsoluteButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotor(motorGroup, XMotor, Convert.ToInt32(Me.MotorXMoveAbsoluteControl.Value), _
                                        0, 1, m_iBoxIndex)
            Else
                MoveMotor(motorGroup, XMotor, Convert.ToInt32(Me.MotorXMoveAbsoluteControl.Value), _
                                        0, 0, m_iBoxIndex)
            End If

        End If
        ' The cached value is the requested target, not a reading from the box.
        ' MotorXReadPositionButton replaces it with the value the box reports.
        m_XMotorPosition = Convert.ToInt32(Me.MotorXMoveAbsoluteControl.Value)
        Me.MotorXPositionLabel.Text = m_XMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Y absolute move, with the same argument layout and cache overwrite as the X handler.
    ''' </summary>
    Private Sub MotorYMoveAbsoluteButton_Click(sender As Object, e As EventArgs) Handles MotorYMoveAbsoluteButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotor(motorGroup, YMotor, Convert.ToInt32(Me.MotorYMoveAbsoluteControl.Value), _
                                        0, 1, m_iBoxIndex)
            Else
                MoveMotor(motorGroup, YMotor, Convert.ToInt32(Me.MotorYMoveAbsoluteControl.Value), _
                                        0, 0, m_iBoxIndex)
            End If

        End If
        m_YMotorPosition = Convert.ToInt32(Me.MotorYMoveAbsoluteControl.Value)
        Me.MotorYPositionLabel.Text = m_YMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Z absolute move, with the same argument layout and cache overwrite as the X handler.
    ''' </summary>
    Private Sub MotorZMoveAbsoluteButton_Click(sender As Object, e As EventArgs) Handles MotorZMoveAbsoluteButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotor(motorGroup, ZMotor, Convert.ToInt32(Me.MotorZMoveAbsoluteControl.Value), _
                                        0, 1, m_iBoxIndex)
            Else
                MoveMotor(motorGroup, ZMotor, Convert.ToInt32(Me.MotorZMoveAbsoluteControl.Value), _
                                        0, 0, m_iBoxIndex)
            End If
        End If

        m_ZMotorPosition = Convert.ToInt32(Me.MotorZMoveAbsoluteControl.Value)
        Me.MotorZPositionLabel.Text = m_ZMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Relative move for X. The control holds an offset, so the cache is advanced by it rather than
    ''' replaced. For example, a cached 100 and an offset of -30 give 70.
    ''' </summary>
    Private Sub MotorXMoveRelativeButton_Click(sender As Object, e As EventArgs) Handles MotorXMoveRelativeButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotor(motorGroup, XMotor, Convert.ToInt32(Me.MotorXMoveRelativeControl.Value), _
                                        1, 1, m_iBoxIndex)
            Else
                MoveMotor(motorGroup, XMotor, Convert.ToInt32(Me.MotorXMoveRelativeControl.Value), _
                                        1, 0, m_iBoxIndex)
            End If
        End If

        ' The running sum depends on the previous cached value; a position read from the box
        ' resets that baseline.
        m_XMotorPosition += Convert.ToInt32(Me.MotorXMoveRelativeControl.Value)
        Me.MotorXPositionLabel.Text = m_XMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Y relative move; the offset is added to m_YMotorPosition after the If, as for X.
    ''' </summary>
    Private Sub MotorYMoveRelativeButton_Click(sender As Object, e As EventArgs) Handles MotorYMoveRelativeButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotor(motorGroup, YMotor, Convert.ToInt32(Me.MotorYMoveRelativeControl.Value), _
                                        1, 1, m_iBoxIndex)
            Else
                MoveMotor(motorGroup, YMotor, Convert.ToInt32(Me.MotorYMoveRelativeControl.Value), _
                                        1, 0, m_iBoxIndex)
            End If
        End If

        m_YMotorPosition += Convert.ToInt32(Me.MotorYMoveRelativeControl.Value)
        Me.MotorYPositionLabel.Text = m_YMotorPosition.ToString()

    End Sub

    ''' <summary>
    ''' Z relative move; the offset is added to m_ZMotorPosition after the If, as for X.
    ''' </summary>
    Private Sub MotorZMoveRelativeButton_Click(sender As Object, e As EventArgs) Handles MotorZMoveRelativeButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotor(motorGroup, ZMotor, Convert.ToInt32(Me.MotorZMoveRelativeControl.Value), _
                                        1, 1, m_iBoxIndex)
            Else
                MoveMotor(motorGroup, ZMotor, Convert.ToInt32(Me.MotorZMoveRelativeControl.Value), _
                                        1, 0, m_iBoxIndex)
            End If
        End If

        m_ZMotorPosition += Convert.ToInt32(Me.MotorZMoveRelativeControl.Value)
        Me.MotorZPositionLabel.Text = m_ZMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Moves all axes to their absolute targets in one MoveMotorAllAxes call, using 0 and the
    ''' mode-switch value as the single-axis absolute moves do. It then overwrites all three cached
    ''' positions with those targets.
    ''' </summary>
    Private Sub AllMotorsMoveAbsoluteButton_Click(sender As Object, e As EventArgs) Handles AllMotorsMoveAbsoluteButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotorAllAxes(motorGroup, Convert.ToInt32(Me.MotorXMoveAbsoluteControl.Value), _
                                    Convert.ToInt32(Me.MotorYMoveAbsoluteControl.Value), _
                                    Convert.ToInt32(Me.MotorZMoveAbsoluteControl.Value), _
                                    0, 1, m_iBoxIndex)

            Else
                MoveMotorAllAxes(motorGroup, Convert.ToInt32(Me.MotorXMoveAbsoluteControl.Value), _
                                    Convert.ToInt32(Me.MotorYMoveAbsoluteControl.Value), _
                                    Convert.ToInt32(Me.MotorZMoveAbsoluteControl.Value), _
                                    0, 0, m_iBoxIndex)

            End If
        End If
        m_XMotorPosition = Convert.ToInt32(Me.MotorXMoveAbsoluteControl.Value)
        Me.MotorXPositionLabel.Text = m_XMotorPosition.ToString()

        m_YMotorPosition = Convert.ToInt32(Me.MotorYMoveAbsoluteControl.Value)
        Me.MotorYPositionLabel.Text = m_YMotorPosition.ToString()

        m_ZMotorPosition = Convert.ToInt32(Me.MotorZMoveAbsoluteControl.Value)
        Me.MotorZPositionLabel.Text = m_ZMotorPosition.ToString()
    End Sub

    ''' <summary>
    ''' Relative counterpart of the all-axes move. The three offsets go in one call with 1 as the
    ''' move-type argument, and each cached position is advanced by its own offset, so an axis with
    ''' offset 0 keeps its cached value.
    ''' </summary>
    Private Sub AllMotorsMoveRelativeButton_Click(sender As Object, e As EventArgs) Handles AllMotorsMoveRelativeButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            If Me.MotorMoveModeSwitch.Value Then
                MoveMotorAllAxes(motorGroup, Convert.ToInt32(Me.MotorXMoveRelativeControl.Value), _
                                    Convert.ToInt32(Me.MotorYMoveRelativeControl.Value), _
                                    Convert.ToInt32(Me.MotorZMoveRelativeControl.Value), _
                                    1, 1, m_iBoxIndex)

            Else
                MoveMotorAllAxes(motorGroup, Convert.ToInt32(Me.MotorXMoveRelativeControl.Value), _
                                    Convert.ToInt32(Me.MotorYMoveRelativeControl.Value), _
                                    Convert.ToInt32(Me.MotorZMoveRelativeControl.Value), _
                                    1, 0, m_iBoxIndex)

            End If
        End If
        m_XMotorPosition += Convert.ToInt32(Me.MotorXMoveRelativeControl.Value)
        Me.MotorXPositionLabel.Text = m_XMotorPosition.ToString()

        m_YMotorPosition += Convert.ToInt32(Me.MotorYMoveRelativeControl.Value)
        Me.MotorYPositionLabel.Text = m_YMotorPosition.ToString()

        m_ZMotorPosition += Convert.ToInt32(Me.MotorZMoveRelativeControl.Value)
        Me.MotorZPositionLabel.Text = m_ZMotorPosition.ToString()

    End Sub

    ''' <summary>
    ''' Replaces the cached X position with the value GetMotorPosition returns, discarding whatever
    ''' the absolute and relative handlers had accumulated. Unlike the move handlers, this handler
    ''' changes the cache and label only when communication is initialized.
    ''' </summary>
    Private Sub MotorXReadPositionButton_Click(sender As Object, e As EventArgs) Handles MotorXReadPositionButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            m_XMotorPosition = GetMotorPosition(motorGroup, XMotor, m_iBoxIndex)
            Me.MotorXPositionLabel.Text = m_XMotorPosition.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Y read; the box's value replaces m_YMotorPosition and the label, only after initialization.
    ''' </summary>
    Private Sub MotorYReadPositionButton_Click(sender As Object, e As EventArgs) Handles MotorYReadPositionButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            m_YMotorPosition = GetMotorPosition(motorGroup, YMotor, m_iBoxIndex)
            Me.MotorYPositionLabel.Text = m_YMotorPosition.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Z read; the box's value replaces m_ZMotorPosition and the label, only after initialization.
    ''' </summary>
    Private Sub MotorZReadPositionButton_Click(sender As Object, e As EventArgs) Handles MotorZReadPositionButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        If m_CommInitialized Then
            m_ZMotorPosition = GetMotorPosition(motorGroup, ZMotor, m_iBoxIndex)
            Me.MotorZPositionLabel.Text = m_ZMotorPosition.ToString()
        End If
    End Sub

    ''' <summary>
    ''' The three locals start at 0 and are passed to GetMotorPositionAllAxes. The values they hold
    ''' after the call become the cached positions and the label texts.
    ''' </summary>
    Private Sub AllMotorsReadPositionButton_Click(sender As Object, e As EventArgs) Handles AllMotorsReadPositionButton.Click
        Dim motorGroup = GetMotorGroupSelection()
        Dim XPos, YPos, ZPos As Int32
        If m_CommInitialized Then
            GetMotorPositionAllAxes(motorGroup, XPos, YPos, ZPos, m_iBoxIndex)
            m_XMotorPosition = XPos
            Me.MotorXPositionLabel.Text = XPos.ToString
            m_YMotorPosition = YPos
            Me.MotorYPositionLabel.Text = YPos.ToString
            m_ZMotorPosition = ZPos
            Me.MotorZPositionLabel.Text = ZPos.ToString
        End If
    End Sub

    ''' <summary>
    ''' Switches the shutter pulse generation circuitry to match the switch and mirrors that state
    ''' in m_ShutterHVPulseCircuit. Before initialization the switch can move while neither the box
    ''' nor the field changes, so the field can then differ from the switch.
    ''' </summary>
    Private Sub ShutterHighVoltageSwitch_StateChanged(sender As Object, e As NationalInstruments.UI.ActionEventArgs) Handles ShutterHighVoltageSwitch.StateChanged
        If m_CommInitialized Then
            If Me.ShutterHighVoltageSwitch.Value Then
                SetShutterPulseGenerationCircuitry(True, m_iBoxIndex)
                m_ShutterHVPulseCircuit = True
            Else
                SetShutterPulseGenerationCircuitry(False, m_iBoxIndex)
                m_ShutterHVPulseCircuit = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' SetShutterState numbers shutters from 1, whereas the DAC handlers below number channels from
    ''' 0. The switch's Boolean is passed through as the state argument.
    ''' </summary>
    Private Sub Shutter1Switch_StateChanged(sender As Object, e As NationalInstruments.UI.ActionEventArgs) Handles Shutter1Switch.StateChanged
        If m_CommInitialized Then
            If Me.Shutter1Switch.Value Then
                SetShutterState(1, True, m_iBoxIndex)
            Else
                SetShutterState(1, False, m_iBoxIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shutter 2, sent only when communication is initialized.
    ''' </summary>
    Private Sub Shutter2Switch_StateChanged(sender As Object, e As NationalInstruments.UI.ActionEventArgs) Handles Shutter2Switch.StateChanged
        If m_CommInitialized Then
            If Me.Shutter2Switch.Value Then
                SetShutterState(2, True, m_iBoxIndex)
            Else
                SetShutterState(2, False, m_iBoxIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shutter 3, sent only when communication is initialized.
    ''' </summary>
    Private Sub Shutter3Switch_StateChanged(sender As Object, e As NationalInstruments.UI.ActionEventArgs) Handles Shutter3Switch.StateChanged
        If m_CommInitialized Then
            If Me.Shutter3Switch.Value Then
                SetShutterState(3, True, m_iBoxIndex)
            Else
                SetShutterState(3, False, m_iBoxIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The control's value is multiplied by 10 and converted to Int16 before sending, so the box
    ''' receives tenths of the control's unit: 2.5 becomes 25 and 2.34 becomes 23. CShort throws
    ''' OverflowException when the product leaves the Int16 range, that is, for control values above
    ''' 3276.7 or below -3276.8.
    ''' </summary>
    Private Sub Shutter1PulseDurationButton_Click(sender As Object, e As EventArgs) Handles Shutter1PulseDurationButton.Click
        If m_CommInitialized Then
            ' CShort rounds halves to the even neighbour, so 2.25 gives 22.5 and then 22, not 23.
            Dim PulseDuration As Int16 = CShort(Convert.ToDouble(Me.Shutter1PulseDurationControl.Value) * 10.0)
            SetShutterPulseDuration(1, PulseDuration, m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' Shutter 2 uses the same tenths scaling and rounding as shutter 1.
    ''' </summary>
    Private Sub Shutter2PulseDurationButton_Click(sender As Object, e As EventArgs) Handles Shutter2PulseDurationButton.Click
        If m_CommInitialized Then
            Dim PulseDuration As Int16 = CShort(Convert.ToDouble(Me.Shutter2PulseDurationControl.Value) * 10.0)
            SetShutterPulseDuration(2, PulseDuration, m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' Shutter 3 uses the same tenths scaling and rounding as shutter 1.
    ''' </summary>
    Private Sub Shutter3PulseDurationButton_Click(sender As Object, e As EventArgs) Handles Shutter3PulseDurationButton.Click
        If m_CommInitialized Then
            Dim PulseDuration As Int16 = CShort(Convert.ToDouble(Me.Shutter3PulseDurationControl.Value) * 10.0)
            SetShutterPulseDuration(3, PulseDuration, m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' Resets DAC1 from the UI side: the scroll bar is set to 0 while disabled, then the numeric
    ''' control is zeroed. This handler does not check m_CommInitialized, so before initialization
    ''' it only resets the two controls.
    ''' </summary>
    Private Sub DAC1ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC1ZeroButton.Click
        Me.DAC1ScrollBar.Enabled = False
        Me.DAC1ScrollBar.Value = 0
        Me.DAC1Control.Value = 0D
        Me.DAC1ScrollBar.Enabled = True
    End Sub

    ''' <summary>
    ''' Same reset for the DAC2 scroll bar and control; the other zero buttons repeat it for their
    ''' own pair.
    ''' </summary>
    Private Sub DAC2ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC2ZeroButton.Click
        Me.DAC2ScrollBar.Enabled = False
        Me.DAC2ScrollBar.Value = 0
        Me.DAC2Control.Value = 0D
        Me.DAC2ScrollBar.Enabled = True
    End Sub

    Private Sub DAC3ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC3ZeroButton.Click
        Me.DAC3ScrollBar.Enabled = False
        Me.DAC3ScrollBar.Value = 0
        Me.DAC3Control.Value = 0D
        Me.DAC3ScrollBar.Enabled = True
    End Sub

    Private Sub DAC4ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC4ZeroButton.Click
        Me.DAC4ScrollBar.Enabled = False
        Me.DAC4ScrollBar.Value = 0
        Me.DAC4Control.Value = 0D
        Me.DAC4ScrollBar.Enabled = True
    End Sub

    Private Sub DAC5ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC5ZeroButton.Click
        Me.DAC5ScrollBar.Enabled = False
        Me.DAC5ScrollBar.Value = 0
        Me.DAC5Control.Value = 0D
        Me.DAC5ScrollBar.Enabled = True
    End Sub

    Private Sub DAC6ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC6ZeroButton.Click
        Me.DAC6ScrollBar.Enabled = False
        Me.DAC6ScrollBar.Value = 0
        Me.DAC6Control.Value = 0D
        Me.DAC6ScrollBar.Enabled = True
    End Sub

    Private Sub DAC7ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC7ZeroButton.Click
        Me.DAC7ScrollBar.Enabled = False
        Me.DAC7ScrollBar.Value = 0
        Me.DAC7Control.Value = 0D
        Me.DAC7ScrollBar.Enabled = True
    End Sub

    Private Sub DAC8ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC8ZeroButton.Click
        Me.DAC8ScrollBar.Enabled = False
        Me.DAC8ScrollBar.Value = 0
        Me.DAC8Control.Value = 0D
        Me.DAC8ScrollBar.Enabled = True
    End Sub

    Private Sub DAC9ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC9ZeroButton.Click
        Me.DAC9ScrollBar.Enabled = False
        Me.DAC9ScrollBar.Value = 0
        Me.DAC9Control.Value = 0D
        Me.DAC9ScrollBar.Enabled = True
    End Sub

    Private Sub DAC10ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC10ZeroButton.Click
        Me.DAC10ScrollBar.Enabled = False
        Me.DAC10ScrollBar.Value = 0
        Me.DAC10Control.Value = 0D
        Me.DAC10ScrollBar.Enabled = True
    End Sub

    Private Sub DAC11ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC11ZeroButton.Click
        Me.DAC11ScrollBar.Enabled = False
        Me.DAC11ScrollBar.Value = 0
        Me.DAC11Control.Value = 0D
        Me.DAC11ScrollBar.Enabled = True
    End Sub

    Private Sub DAC12ZeroButton_Click(sender As Object, e As EventArgs) Handles DAC12ZeroButton.Click
        Me.DAC12ScrollBar.Enabled = False
        Me.DAC12ScrollBar.Value = 0
        Me.DAC12Control.Value = 0D
        Me.DAC12ScrollBar.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the scroll bar into DAC1Control only when a scroll gesture ends, so a drag gives one
    ''' DAC update rather than one per intermediate position. Before initialization the bar moves
    ''' but the numeric control is left unchanged.
    ''' </summary>
    Private Sub DAC1ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC1ScrollBar.Scroll
        If m_CommInitialized Then
            ' Intermediate event types such as ThumbTrack are ignored. If the user releases
            ' outside the bar, the EndScroll event still carries the final Value.
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC1Control.Value = Me.DAC1ScrollBar.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' DAC2 bar, forwarding its value only at EndScroll and only after initialization.
    ''' </summary>
    Private Sub DAC2ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC2ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC2Control.Value = Me.DAC2ScrollBar.Value
            End If
        End If
    End Sub

    Private Sub DAC3ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC3ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC3Control.Value = Me.DAC3ScrollBar.Value
            End If
        End If
    End Sub

    Private Sub DAC4ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC4ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC4Control.Value = Me.DAC4ScrollBar.Value
            End If
        End If
    End Sub

    Private Sub DAC5ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC5ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC5Control.Value = Me.DAC5ScrollBar.Value
            End If
        End If
    End Sub

    Private Sub DAC6ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC6ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC6Control.Value = Me.DAC6ScrollBar.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' DAC7 bar, forwarding its value only at EndScroll and only after initialization.
    ''' </summary>
    Private Sub DAC7ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC7ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC7Control.Value = Me.DAC7ScrollBar.Value
            End If
        End If
    End Sub
    Private Sub DAC8ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC8ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC8Control.Value = Me.DAC8ScrollBar.Value
            End If
        End If
    End Sub
    Private Sub DAC9ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC9ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC9Control.Value = Me.DAC9ScrollBar.Value
            End If
        End If
    End Sub
    Private Sub DAC10ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC10ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC10Control.Value = Me.DAC10ScrollBar.Value
            End If
        End If
    End Sub
    Private Sub DAC11ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC11ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC11Control.Value = Me.DAC11ScrollBar.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' DAC12 bar, forwarding its value only at EndScroll and only after initialization.
    ''' </summary>
    Private Sub DAC12ScrollBar_Scroll(sender As Object, e As ScrollEventArgs) Handles DAC12ScrollBar.Scroll
        If m_CommInitialized Then
            If e.Type = ScrollEventType.EndScroll Then
                Me.DAC12Control.Value = Me.DAC12ScrollBar.Value
            End If
        End If
    End Sub


    ''' <summary>
    ''' This handler is the only path by which a DAC1 value reaches the box. The scroll bar and the
    ''' zero button both write DAC1Control.Value and leave the sending to this handler. The other
    ''' eleven DAC handlers follow the same pattern with their own channel number.
    ''' </summary>
    Private Sub DAC1Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC1Control.ValueChanged
        ' Runs for every change to the numeric control, whether typed in, copied from the scroll
        ' bar or set by the zero button.
        If m_CommInitialized Then
            ' While m_DisableDACControls is True, a change stays on screen only: neither the
            ' scroll bar nor the box is updated, and clearing the flag later does not resend the
            ' value.
            If m_DisableDACControls = False Then
                ' The bar is disabled while its Value is written back and is re-enabled after the
                ' send. If a conversion or SetDACOutput throws, the re-enable line is not reached
                ' and the bar stays disabled.
                Me.DAC1ScrollBar.Enabled = False
                ' The rounded value must lie within the bar's Minimum and Maximum, or WinForms
                ' throws ArgumentOutOfRangeException here, before anything is sent.
                Me.DAC1ScrollBar.Value = Convert.ToInt32(Me.DAC1Control.Value)
                ' DAC1 is channel 0, so each DACn handler sends channel n-1. Convert.ToInt16
                ' rounds to the nearest integer with ties to even, so 12.5 is sent as 12 and 13.5
                ' as 14.
                SetDACOutput(0, Convert.ToInt16(Me.DAC1Control.Value), m_iBoxIndex)
                Me.DAC1ScrollBar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' DAC2 goes out on channel 1, with the same scroll-bar sync and rounding as DAC1.
    ''' </summary>
    Private Sub DAC2Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC2Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC2ScrollBar.Enabled = False
                Me.DAC2ScrollBar.Value = Convert.ToInt32(Me.DAC2Control.Value)
                SetDACOutput(1, Convert.ToInt16(Me.DAC2Control.Value), m_iBoxIndex)
                Me.DAC2ScrollBar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DAC3Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC3Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC3ScrollBar.Enabled = False
                Me.DAC3ScrollBar.Value = Convert.ToInt32(Me.DAC3Control.Value)
                SetDACOutput(2, Convert.ToInt16(Me.DAC3Control.Value), m_iBoxIndex)
                Me.DAC3ScrollBar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DAC4Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC4Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC4ScrollBar.Enabled = False
                Me.DAC4ScrollBar.Value = Convert.ToInt32(Me.DAC4Control.Value)
                SetDACOutput(3, Convert.ToInt16(Me.DAC4Control.Value), m_iBoxIndex)
                Me.DAC4ScrollBar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DAC5Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC5Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC5ScrollBar.Enabled = False
                Me.DAC5ScrollBar.Value = Convert.ToInt32(Me.DAC5Control.Value)
                SetDACOutput(4, Convert.ToInt16(Me.DAC5Control.Value), m_iBoxIndex)
                Me.DAC5ScrollBar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' DAC6 goes out on channel 5.
    ''' </summary>
    Private Sub DAC6Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC6Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC6ScrollBar.Enabled = False
                Me.DAC6ScrollBar.Value = Convert.ToInt32(Me.DAC6Control.Value)
                SetDACOutput(5, Convert.ToInt16(Me.DAC6Control.Value), m_iBoxIndex)
                Me.DAC6ScrollBar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DAC7Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC7Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC7ScrollBar.Enabled = False
                Me.DAC7ScrollBar.Value = Convert.ToInt32(Me.DAC7Control.Value)
                SetDACOutput(6, Convert.ToInt16(Me.DAC7Control.Value), m_iBoxIndex)
                Me.DAC7ScrollBar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DAC8Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC8Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC8ScrollBar.Enabled = False
                Me.DAC8ScrollBar.Value = Convert.ToInt32(Me.DAC8Control.Value)
                SetDACOutput(7, Convert.ToInt16(Me.DAC8Control.Value), m_iBoxIndex)
                Me.DAC8ScrollBar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DAC9Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC9Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC9ScrollBar.Enabled = False
                Me.DAC9ScrollBar.Value = Convert.ToInt32(Me.DAC9Control.Value)
                SetDACOutput(8, Convert.ToInt16(Me.DAC9Control.Value), m_iBoxIndex)
                Me.DAC9ScrollBar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' DAC10 goes out on channel 9.
    ''' </summary>
    Private Sub DAC10Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC10Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC10ScrollBar.Enabled = False
                Me.DAC10ScrollBar.Value = Convert.ToInt32(Me.DAC10Control.Value)
                SetDACOutput(9, Convert.ToInt16(Me.DAC10Control.Value), m_iBoxIndex)
                Me.DAC10ScrollBar.Enabled = True
            End If
        End If
    End Sub

    Private Sub DAC11Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC11Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC11ScrollBar.Enabled = False
                Me.DAC11ScrollBar.Value = Convert.ToInt32(Me.DAC11Control.Value)
                SetDACOutput(10, Convert.ToInt16(Me.DAC11Control.Value), m_iBoxIndex)
                Me.DAC11ScrollBar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The last channel, index 11. Its value passes through the same two conversions, so a value
    ''' outside the scroll bar's range stops the handler before SetDACOutput runs.
    ''' </summary>
    Private Sub DAC12Control_ValueChanged(sender As Object, e As EventArgs) Handles DAC12Control.ValueChanged
        If m_CommInitialized Then
            If m_DisableDACControls = False Then
                Me.DAC12ScrollBar.Enabled = False
                Me.DAC12ScrollBar.Value = Convert.ToInt32(Me.DAC12Control.Value)
                SetDACOutput(11, Convert.ToInt16(Me.DAC12Control.Value), m_iBoxIndex)
                Me.DAC12ScrollBar.Enabled = True
            End If
        End If
    End Sub

End Class
