' Connects the form's controls to a hardware box: a DAC tri-state switch, eight digital input
' LEDs, eight knob-box switch indicators, eight digital output checkboxes, and motor homing and
' home-speed buttons. Every hardware call goes to the box in m_iBoxIndex, which the BoxIndex
' control sets, and is made only while m_CommInitialized is True. Reads turn a returned bit mask
' into indicator states. Writes build a mask from all eight output checkboxes and send it whole.
' Homing calls home, back-off, an optional extra move and the zero-position call in a fixed order,
' then resets the cached axis positions shown in the labels.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Before communication is initialised the handler returns without touching the caption or the
    ''' hardware, so the caption can lag behind the switch position until the next change after
    ''' initialisation.
    ''' </summary>
    Private Sub DACTriStateSwitch_StateChanged(sender As Object, e As NationalInstruments.UI.ActionEventArgs) Handles DACTriStateSwitch.StateChanged

        If (m_CommInitialized <> True) Then
            Exit Sub
        End If

        ' A False switch enables the DACs and shows "Off"; True tri-states them and shows "On". The
        ' caption therefore reads as tri-state on or off.
        If (DACTriStateSwitch.Value = False) Then
            DACTriStateSwitch.Caption = "Off"
            EnableDACs(m_iBoxIndex)
        Else
            DACTriStateSwitch.Caption = "On"
            TriStateDACs(m_iBoxIndex)
        End If
    End Sub

    ''' <summary>
    ''' Reads the digital input byte and lights LEDn when bit n is set, so bit 128 drives LED7 and
    ''' bit 1 drives LED0. For example, a reading of 5 (bits 1 and 4) lights LED0 and LED2 and
    ''' clears the other six.
    ''' </summary>
    Private Sub ReadDigitalInputsButton_Click(sender As Object, e As EventArgs) Handles ReadDigitalInputsButton.Click

        If (m_CommInitialized <> True) Then
            Exit Sub
        End If

        Dim digitalInputs As Int16
        Dim status As Int32

        status = ReadDigitalInputs(digitalInputs, m_iBoxIndex)

        ' Comparing the masked value with False compares it with 0, so each test is true when the
        ' bit is clear and the LED goes off. The same pattern repeats for each lower bit.
        If ((digitalInputs And 128) = False) Then
            DigitalInputLed7.Value = False
        Else
            DigitalInputLed7.Value = True
        End If

        If ((digitalInputs And 64) = False) Then
            DigitalInputLed6.Value = False
        Else
            DigitalInputLed6.Value = True
        End If

        If ((digitalInputs And 32) = False) Then
            DigitalInputLed5.Value = False
        Else
            DigitalInputLed5.Value = True
        End If

        If ((digitalInputs And 16) = False) Then
            DigitalInputLed4.Value = False
        Else
            DigitalInputLed4.Value = True
        End If

        If ((digitalInputs And 8) = False) Then
            DigitalInputLed3.Value = False
        Else
            DigitalInputLed3.Value = True
        End If

        If ((digitalInputs And 4) = False) Then
            DigitalInputLed2.Value = False
        Else
            DigitalInputLed2.Value = True
        End If

        If ((digitalInputs And 2) = False) Then
            DigitalInputLed1.Value = False
        Else
            DigitalInputLed1.Value = True
        End If

        ' The eight tests cover only the low byte, bits 128 down to 1, so any higher bits in the
        ' Int16 are never shown.
        If ((digitalInputs And 1) = False) Then
            DigitalInputLed0.Value = False
        Else
            DigitalInputLed0.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Maps the knob-box byte the opposite way from the digital inputs. Bit order is reversed, so
    ''' 128 drives KnobBoxSwitch0 and 1 drives KnobBoxSwitch7, and the sense is inverted, so a clear
    ''' bit shows the switch as True. For example, a reading of 129 shows switches 0 and 7 as False
    ''' and switches 1 to 6 as True.
    ''' </summary>
    Private Sub ReadKnobBoxSwitchesButton_Click(sender As Object, e As EventArgs) Handles ReadKnobBoxSwitchesButton.Click
        If (m_CommInitialized <> True) Then
            Exit Sub
        End If

        Dim knobBoxSwitches As Int16
        Dim status As Int32

        ' As with the digital inputs, the status is ignored, and a value of 0 left in
        ' knobBoxSwitches shows every knob-box switch on.
        status = ReadKnobBoxSwitches(knobBoxSwitches, m_iBoxIndex)

        ' This is the same zero test used for the digital inputs, but the True assignment sits in
        ' the Then branch, which gives the inverted display.
        If ((knobBoxSwitches And 128) = False) Then
            KnobBoxSwitch0.Value = True
        Else
            KnobBoxSwitch0.Value = False
        End If

        If ((knobBoxSwitches And 64) = False) Then
            KnobBoxSwitch1.Value = True
        Else
            KnobBoxSwitch1.Value = False
        End If

        If ((knobBoxSwitches And 32) = False) Then
            KnobBoxSwitch2.Value = True
        Else
            KnobBoxSwitch2.Value = False
        End If

        If ((knobBoxSwitches And 16) = False) Then
            KnobBoxSwitch3.Value = True
        Else
            KnobBoxSwitch3.Value = False
        End If

        If ((knobBoxSwitches And 8) = False) Then
            KnobBoxSwitch4.Value = True
        Else
            KnobBoxSwitch4.Value = False
        End If

        If ((knobBoxSwitches And 4) = False) Then
            KnobBoxSwitch5.Value = True
        Else
            KnobBoxSwitch5.Value = False
        End If

        If ((knobBoxSwitches And 2) = False) Then
            KnobBoxSwitch6.Value = True
        Else
            KnobBoxSwitch6.Value = False
        End If

        ' As with the inputs, only the low eight bits are examined.
        If ((knobBoxSwitches And 1) = False) Then
            KnobBoxSwitch7.Value = True
        Else
            KnobBoxSwitch7.Value = False
        End If
    End Sub

    ''' <summary>
    ''' Each of the eight output handlers has this same body apart from the LED it mirrors. It
    ''' rebuilds the whole output byte from all eight checkboxes rather than flipping one bit, so
    ''' the byte sent always matches every checkbox at that moment, and changing any one checkbox
    ''' also re-sends the other seven outputs.
    ''' </summary>
    Private Sub DigitalOutput0Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput0Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        ' The LED mirrors the checkbox even without communication, so the panel can show output
        ' states that were never written to hardware.
        DigitalOutputLed0.Value = DigitalOutput0Control.Checked

        ' Checkbox n adds 2 to the power n. With outputs 0 and 3 checked the total is 1 + 8 = 9,
        ' and all eight give 255, which is well inside Int16.
        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        ' Only the write is guarded. Checkbox changes made before communication starts are not
        ' sent until some checkbox changes again afterwards, and that later write then carries all
        ' of them.
        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    ''' <summary>
    ''' This has the same mask rebuild as the output 0 handler but mirrors DigitalOutputLed1. A
    ''' change to the mask-building steps must be made in all eight copies or the handlers will send
    ''' different bytes for the same checkboxes.
    ''' </summary>
    Private Sub DigitalOutput1Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput1Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        DigitalOutputLed1.Value = DigitalOutput1Control.Checked

        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    ''' <summary>
    ''' This repeats the shared mask rebuild, mirroring DigitalOutputLed2.
    ''' </summary>
    Private Sub DigitalOutput2Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput2Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        DigitalOutputLed2.Value = DigitalOutput2Control.Checked

        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    Private Sub DigitalOutput3Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput3Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        DigitalOutputLed3.Value = DigitalOutput3Control.Checked

        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    Private Sub DigitalOutput4Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput4Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        DigitalOutputLed4.Value = DigitalOutput4Control.Checked

        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    Private Sub DigitalOutput5Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput5Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        DigitalOutputLed5.Value = DigitalOutput5Control.Checked

        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    Private Sub DigitalOutput6Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput6Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        DigitalOutputLed6.Value = DigitalOutput6Control.Checked

        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    ''' <summary>
    ''' This is the last of the eight identical mask rebuilds, mirroring DigitalOutputLed7.
    ''' </summary>
    Private Sub DigitalOutput7Control_CheckedChanged(sender As Object, e As EventArgs) Handles DigitalOutput7Control.CheckedChanged
        Dim status As Int32
        Dim digitalOutputs As Int16

        DigitalOutputLed7.Value = DigitalOutput7Control.Checked

        digitalOutputs = 0

        If (DigitalOutput0Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 1
        End If

        If (DigitalOutput1Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 2
        End If

        If (DigitalOutput2Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 4
        End If

        If (DigitalOutput3Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 8
        End If

        If (DigitalOutput4Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 16
        End If

        If (DigitalOutput5Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 32
        End If

        If (DigitalOutput6Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 64
        End If

        If (DigitalOutput7Control.Checked <> False) Then
            digitalOutputs = digitalOutputs + 128
        End If

        If (m_CommInitialized <> False) Then
            status = SetDigitalOutputs(digitalOutputs, m_iBoxIndex)
        End If

    End Sub

    ''' <summary>
    ''' Changing the motor group raises the Click event of AllMotorsReadPositionButton, so the
    ''' position read runs for the newly selected group through the same code as a manual click.
    ''' </summary>
    Private Sub MotorGroupControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MotorGroupControl.SelectedIndexChanged
        Me.AllMotorsReadPositionButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Homes only the X axis of the selected group. It calls HomeMotor, then HomeMotorBackoff, then
    ''' an extra MoveMotor by the back-off control's value if that is non-zero, and last
    ''' SetMotorInitialPosition with 0, so the zero is set after any back-off movement. The Y and Z
    ''' handlers follow the same order with their own axis constant and controls.
    ''' </summary>
    Private Sub MotorXHomeButton_Click(sender As Object, e As EventArgs) Handles MotorXHomeButton.Click
        Dim motorGroup As Int16
        Dim position As Int32
        Dim status As Int32

        position = 0
        ' The group is read once per click, so every call in one homing sequence goes to the same
        ' group even if the selection changes meanwhile.
        motorGroup = GetMotorGroupSelection()

        If (m_CommInitialized <> False) Then
            status = HomeMotor(motorGroup, XMotor, m_iBoxIndex)
            status = HomeMotorBackoff(motorGroup, m_iBoxIndex)
            ' A back-off of 0 skips the move. Any non-zero value is passed straight to MoveMotor
            ' with the same trailing arguments, 1 and 0, used by every homing move in this file.
            If (MotorXHomeBackoffControl.Value <> 0) Then
                status = MoveMotor(motorGroup, XMotor, MotorXHomeBackoffControl.Value, 1, 0, m_iBoxIndex)
            End If
            status = SetMotorInitialPosition(motorGroup, XMotor, position, m_iBoxIndex)
        End If

        ' The cached position and label reset even when communication is not initialised, so the
        ' display reads 0 whether or not the motor moved.
        m_XMotorPosition = 0
        MotorXPositionLabel.Text = m_XMotorPosition.ToString()

    End Sub

    ''' <summary>
    ''' Homes the Y axis in the same four-step order as X, using YMotor and
    ''' MotorYHomeBackoffControl.
    ''' </summary>
    Private Sub MotorYHomeButton_Click(sender As Object, e As EventArgs) Handles MotorYHomeButton.Click
        Dim motorGroup As Int16
        Dim position As Int32
        Dim status As Int32

        position = 0
        motorGroup = GetMotorGroupSelection()

        If (m_CommInitialized <> False) Then
            status = HomeMotor(motorGroup, YMotor, m_iBoxIndex)
            status = HomeMotorBackoff(motorGroup, m_iBoxIndex)
            If (MotorYHomeBackoffControl.Value <> 0) Then
                status = MoveMotor(motorGroup, YMotor, MotorYHomeBackoffControl.Value, 1, 0, m_iBoxIndex)
            End If
            status = SetMotorInitialPosition(motorGroup, YMotor, position, m_iBoxIndex)
        End If

        m_YMotorPosition = 0
        MotorYPositionLabel.Text = m_YMotorPosition.ToString()

    End Sub

    ''' <summary>
    ''' Homes the Z axis in the same four-step order, using ZMotor and MotorZHomeBackoffControl.
    ''' </summary>
    Private Sub MotorZHomeButton_Click(sender As Object, e As EventArgs) Handles MotorZHomeButton.Click
        Dim motorGroup As Int16
        Dim position As Int32
        Dim status As Int32

        position = 0
        motorGroup = GetMotorGroupSelection()

        If (m_CommInitialized <> False) Then
            status = HomeMotor(motorGroup, ZMotor, m_iBoxIndex)
            status = HomeMotorBackoff(motorGroup, m_iBoxIndex)
            If (MotorZHomeBackoffControl.Value <> 0) Then
                status = MoveMotor(motorGroup, ZMotor, MotorZHomeBackoffControl.Value, 1, 0, m_iBoxIndex)
            End If
            status = SetMotorInitialPosition(motorGroup, ZMotor, position, m_iBoxIndex)
        End If

        m_ZMotorPosition = 0
        MotorZPositionLabel.Text = m_ZMotorPosition.ToString()

    End Sub

    ''' <summary>
    ''' Homes all three axes with one HomeMotorAllAxes call and one HomeMotorBackoff call for the
    ''' group. It then applies each axis's own back-off move in X, Y, Z order, skipping any axis
    ''' whose back-off value is 0.
    ''' </summary>
    Private Sub AllMotorsHomeButton_Click(sender As Object, e As EventArgs) Handles AllMotorsHomeButton.Click
        Dim motorGroup As Int16
        Dim position As Int32
        Dim status As Int32

        position = 0
        motorGroup = GetMotorGroupSelection()

        If (m_CommInitialized <> False) Then
            status = HomeMotorAllAxes(motorGroup, m_iBoxIndex)
            status = HomeMotorBackoff(motorGroup, m_iBoxIndex)
            If (MotorXHomeBackoffControl.Value <> 0) Then
                status = MoveMotor(motorGroup, XMotor, MotorXHomeBackoffControl.Value, 1, 0, m_iBoxIndex)
            End If
            If (MotorYHomeBackoffControl.Value <> 0) Then
                status = MoveMotor(motorGroup, YMotor, MotorYHomeBackoffControl.Value, 1, 0, m_iBoxIndex)
            End If
            If (MotorZHomeBackoffControl.Value <> 0) Then
                status = MoveMotor(motorGroup, ZMotor, MotorZHomeBackoffControl.Value, 1, 0, m_iBoxIndex)
            End If
            ' The three zero positions are set only after every back-off move has been issued.
            status = SetMotorInitialPosition(motorGroup, XMotor, position, m_iBoxIndex)
            status = SetMotorInitialPosition(motorGroup, YMotor, position, m_iBoxIndex)
            status = SetMotorInitialPosition(motorGroup, ZMotor, position, m_iBoxIndex)
        End If

        ' As with single-axis homing, all three cached positions and labels reset to 0 regardless
        ' of communication state.
        m_XMotorPosition = 0
        MotorXPositionLabel.Text = m_XMotorPosition.ToString()
        m_YMotorPosition = 0
        MotorYPositionLabel.Text = m_YMotorPosition.ToString()
        m_ZMotorPosition = 0
        MotorZPositionLabel.Text = m_ZMotorPosition.ToString()

    End Sub

    ''' <summary>
    ''' Sends one home speed for the whole selected group, scaled from the control into a single
    ''' byte.
    ''' </summary>
    Private Sub MotorHomeSpeedButton_Click(sender As Object, e As EventArgs) Handles MotorHomeSpeedButton.Click
        Dim motorGroup As Int16
        Dim motorSpeed As Byte
        Dim status As Int32

        motorGroup = GetMotorGroupSelection()

        ' The control value is multiplied by 256 * 500 / 5000000 = 0.0256 and the result is
        ' rounded to a whole Byte, with ties going to even. A control value of 1000 gives 25.6 and
        ' sends 26, and 9960 gives 254.976 and sends 255. Results outside 0 to 255, which means
        ' control values above about 9980 or below 0, cannot be held in the Byte. This conversion
        ' runs before the communication check.
        motorSpeed = ((256 * MotorHomeSpeedControl.Value * 500) / 5000000)

        If (m_CommInitialized <> False) Then
            status = HomeMotorSpeed(motorGroup, motorSpeed, m_iBoxIndex)
        End If

    End Sub

    ''' <summary>
    ''' Every handler in this file reads m_iBoxIndex at call time, so changing BoxIndex redirects
    ''' all later hardware calls, including the next output write, to the new box. Nothing already
    ''' sent is repeated to the new box.
    ''' </summary>
    Private Sub BoxIndex_ValueChanged(sender As Object, e As EventArgs) Handles BoxIndex.ValueChanged
        m_iBoxIndex = BoxIndex.Value
    End Sub

End Class
