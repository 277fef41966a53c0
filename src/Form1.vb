' Declares the native entry points of SerialMotorBoxDll.dll, which drives a serially connected box
' with motor groups of X, Y and Z axes, shutters, DAC outputs, digital I/O and knob box switches.
' It also declares the form's cached state and its designer controls. Every native function
' returns an Integer and takes the box index as its last argument, so one form can address any box
' by number; m_iBoxIndex and the BoxIndex control hold that number on the managed side.
' Single-axis calls take a motor number, while the AllAxes variants take X, Y and Z values in that
' fixed order in one call. Values read from the box come back either as return values or through
' ByRef arguments that the native side writes.
Imports NationalInstruments.UI

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------------------------
    'StepMotor Box API prototypes
    '-----------------------------------------------------------------------------------------------------------------------------
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function InitMotorBox(ByVal serialPort As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopbits As Integer, ByVal parity As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Takes only the box index. CharSet:=Auto has no effect on this or any other declaration here,
    ''' since none of them passes a string; only the integer widths shape the native call.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function Reset(ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' motorGroup and motor cross as 16-bit Short values and acceleration as a 32-bit Integer. The
    ''' marshaler builds the native argument list from these declared widths, so widening the Shorts
    ''' to Integer would shift every later argument, including the box index.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetMotorAcceleration(ByVal motorGroup As Short, ByVal motor As Short, ByVal acceleration As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same argument layout as SetMotorAcceleration: group, motor, a 32-bit value and the box
    ''' index. Only the meaning of the value differs.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetMotorSpeed(ByVal motorGroup As Short, ByVal motor As Short, ByVal speed As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same layout as the other per-motor setters. The position is a 32-bit Integer, the same width
    ''' as the m_XMotorPosition, m_YMotorPosition and m_ZMotorPosition fields.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetMotorInitialPosition(ByVal motorGroup As Short, ByVal motor As Short, ByVal position As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' The marshaler matches arguments by position and type only, so parameter names such as
    ''' yAcceleration can change freely. The X, Y, Z order and the 32-bit widths must stay exactly
    ''' as the export takes them.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetMotorAccelerationAllAxes(ByVal motorGroup As Short, ByVal xAcceleration As Integer, ByVal yAcceleration As Integer, ByVal zAcceleration As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Mirrors SetMotorAccelerationAllAxes: one group, then the X, Y and Z values as 32-bit
    ''' integers in that order, then the box index.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetMotorSpeedAllAxes(ByVal motorGroup As Short, ByVal xSpeed As Integer, ByVal ySpeed As Integer, ByVal zSpeed As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Sets all three axes in one call. Swapping the order of the X, Y and Z arguments at a call
    ''' site would silently send each value to the wrong axis, because the marshaler matches
    ''' arguments by position only.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetMotorInitialPositionAllAxes(ByVal motorGroup As Short, ByVal xPosition As Integer, ByVal yPosition As Integer, ByVal zPosition As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' steps is 32-bit, while mode and waitState are 16-bit Shorts that sit between steps and the
    ''' box index. All three must keep these widths for the box index to reach the native side
    ''' intact.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function MoveMotor(ByVal motorGroup As Short, ByVal motor As Short, ByVal steps As Integer, ByVal mode As Short, ByVal waitState As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same pattern as MoveMotor, with three 32-bit step counts ahead of the shared 16-bit mode and
    ''' waitState.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function MoveMotorAllAxes(ByVal motorGroup As Short, ByVal xSteps As Integer, ByVal ySteps As Integer, ByVal zSteps As Integer, ByVal mode As Short, ByVal waitState As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Has no ByRef output, unlike GetMotorPositionAllAxes, so whatever it reports comes back only
    ''' through its Integer return value.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function GetMotorPosition(ByVal motorGroup As Short, ByVal motor As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Each ByRef Integer is marshaled as a pointer to a 32-bit int that the native code writes
    ''' into. After the call, the caller's X, Y and Z variables hold what the box reported, while
    ''' the return value stays separate.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function GetMotorPositionAllAxes(ByVal motorGroup As Short, ByRef xPosition As Integer, ByRef yPosition As Integer, ByRef zPosition As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Homes one motor of a group. No speed is passed here; home speed has its own setters,
    ''' SetMotorHomeSpeed and HomeMotorSpeed.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function HomeMotor(ByVal motorGroup As Short, ByVal motor As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Takes only the group and the box index, so all three axes of that group are addressed
    ''' without a motor number.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function HomeMotorAllAxes(ByVal motorGroup As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' A VB Boolean is marshaled by default as a 4-byte Win32 BOOL, with False as 0 and True as
    ''' nonzero. This matches m_ShutterHVPulseCircuit, which caches the same kind of value on the
    ''' managed side.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetShutterPulseGenerationCircuitry(ByVal circuitState As Boolean, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Selects the shutter with a 16-bit number and passes its state as a 4-byte BOOL. The form
    ''' keeps per-shutter states in the m_ShutterState array.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetShutterState(ByVal shutterNumber As Short, ByVal shutterState As Boolean, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' pulseDuration is a 16-bit Short, while m_ShutterPulseDuration stores Bytes. Passing a Byte
    ''' here widens implicitly, so every cached value from 0 to 255 reaches the native side
    ''' unchanged.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetShutterPulseDuration(ByVal shutterNumber As Short, ByVal pulseDuration As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Takes only the box index. Together with TriStateDACs it forms the pair of DAC output modes
    ''' that the DACTriStateSwitch control presents.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function EnableDACs(ByVal boxIndex As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function TriStateDACs(ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' dacValue is a signed 16-bit Short with a range of -32768 to 32767. With VB's default
    ''' overflow checking, converting a larger value such as 40000 with CShort throws an
    ''' OverflowException before the call is made.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetDACOutput(ByVal dacNumber As Short, ByVal dacValue As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' digitalInputs is passed as a pointer to a 16-bit value that the native side fills. The
    ''' status comes back as the return value, separate from the input word.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function ReadDigitalInputs(ByRef digitalInputs As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same out-parameter pattern as ReadDigitalInputs: the switch states are written into a
    ''' caller-supplied 16-bit Short.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function ReadKnobBoxSwitches(ByRef knobBoxSwitches As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' All digital outputs are sent as one 16-bit value in a single call, so a caller that changes
    ''' one output must send the full value.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetDigitalOutputs(ByVal digitalOutputs As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Per-motor home speed as a 32-bit Integer. HomeMotorSpeed below instead sets speed for a
    ''' whole group and takes a Byte.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetMotorHomeSpeed(ByVal motorGroup As Short, ByVal motor As Short, ByVal speed As Integer, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' Takes only the group and the box index, so no backoff amount crosses this call.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function HomeMotorBackoff(ByVal motorGroup As Short, ByVal boxIndex As Integer) As Integer
    End Function
    ''' <summary>
    ''' speed is an unsigned 8-bit Byte with a range of 0 to 255. Converting 256 with CByte throws
    ''' an OverflowException under default overflow checking, so any value fed from a control must
    ''' stay within that range.
    ''' </summary>
    <Runtime.InteropServices.DllImport("SerialMotorBoxDll.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function HomeMotorSpeed(ByVal motorGroup As Short, ByVal speed As Byte, ByVal boxIndex As Integer) As Integer
    End Function

    '------------------------------------------------------------------------------------------------------------------------------
    Private XMotor, YMotor, ZMotor As Short
    ''' <summary>
    ''' The box index passed as the last argument of every native call. It is an Integer, matching
    ''' the declared width of boxIndex.
    ''' </summary>
    Private m_iBoxIndex As Integer

    Private m_DisableDACControls As Boolean
    ''' <summary>
    ''' Flag for whether serial communication with the box has been initialized.
    ''' </summary>
    Private m_CommInitialized As Boolean
    ''' <summary>
    ''' The three position fields are 32-bit Integers, so they can be passed directly as the ByRef
    ''' arguments of GetMotorPositionAllAxes.
    ''' </summary>
    Private m_XMotorPosition As Integer
    Private m_YMotorPosition As Integer
    Private m_ZMotorPosition As Integer
    ''' <summary>
    ''' Cached state of the shutter pulse circuit. It is Boolean, matching the circuitState
    ''' parameter of SetShutterPulseGenerationCircuitry.
    ''' </summary>
    Private m_ShutterHVPulseCircuit As Boolean
    ''' <summary>
    ''' Declared without a size, so the array is Nothing until it is assigned or ReDim'd. Indexing
    ''' it before then throws a NullReferenceException.
    ''' </summary>
    Private m_ShutterState() As Boolean
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so it must be converted to Integer before it can serve as
    ''' a box index. A fractional value is rounded by CInt.
    ''' </summary>
    Friend WithEvents BoxIndex As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label93 As System.Windows.Forms.Label
    ''' <summary>
    ''' Per-shutter pulse durations stored as Bytes (0 to 255). Like m_ShutterState, the array is
    ''' Nothing until it is sized.
    ''' </summary>
    Private m_ShutterPulseDuration() As Byte

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents MotorPanel As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' The serial settings controls below expose Decimal values, while InitMotorBox takes Integer
    ''' arguments, so each value needs a conversion on the way to the native call.
    ''' </summary>
    Friend WithEvents SerialPortControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents BaudRateControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents StopBitsControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents DataBitsControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents ParityControl As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Per-axis acceleration inputs. SetMotorAcceleration and SetMotorAccelerationAllAxes take
    ''' 32-bit values, so NumericUpDown limits beyond the Integer range would overflow on
    ''' conversion.
    ''' </summary>
    Friend WithEvents MotorXAccelerationControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorYAccelerationControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorZAccelerationControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents InitializeCommunicationButton As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MotorZAccelerationButton As System.Windows.Forms.Button
    Friend WithEvents MotorYAccelerationButton As System.Windows.Forms.Button
    Friend WithEvents MotorXAccelerationButton As System.Windows.Forms.Button
    Friend WithEvents MotorZSpeedControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorZSpeedButton As System.Windows.Forms.Button
    Friend WithEvents MotorYSpeedControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorYSpeedButton As System.Windows.Forms.Button
    Friend WithEvents MotorXSpeedControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorXSpeedButton As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents MotorXInitialPositionControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorXInitialPositionButton As System.Windows.Forms.Button
    Friend WithEvents MotorYInitialPositionControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorYInitialPositionButton As System.Windows.Forms.Button
    Friend WithEvents MotorZInitialPositionControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorZInitialPositionButton As System.Windows.Forms.Button
    Friend WithEvents AllMotorsAccelerationButton As System.Windows.Forms.Button
    Friend WithEvents AllMotorsSpeedButton As System.Windows.Forms.Button
    Friend WithEvents AllMotorsPositionButton As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' Absolute and relative move inputs exist for each axis, while MoveMotor and MoveMotorAllAxes
    ''' each take a single 32-bit step count per axis.
    ''' </summary>
    Friend WithEvents MotorXMoveAbsoluteControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorXMoveAbsoluteButton As System.Windows.Forms.Button
    Friend WithEvents MotorYMoveAbsoluteControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorYMoveAbsoluteButton As System.Windows.Forms.Button
    Friend WithEvents MotorZMoveAbsoluteControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorZMoveAbsoluteButton As System.Windows.Forms.Button
    Friend WithEvents MotorZMoveRelativeControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorZMoveRelativeButton As System.Windows.Forms.Button
    Friend WithEvents MotorYMoveRelativeControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorYMoveRelativeButton As System.Windows.Forms.Button
    Friend WithEvents MotorXMoveRelativeControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents DAC6ZeroButton As System.Windows.Forms.Button
    Friend WithEvents DAC5ZeroButton As System.Windows.Forms.Button
    Friend WithEvents DAC12ZeroButton As System.Windows.Forms.Button
    Friend WithEvents DAC11ZeroButton As System.Windows.Forms.Button
    Friend WithEvents DAC10ZeroButton As System.Windows.Forms.Button
    Friend WithEvents DAC9ZeroButton As System.Windows.Forms.Button
    Friend WithEvents Label66 As System.Windows.Forms.Label
    ''' <summary>
    ''' A National Instruments Windows Forms switch. WithEvents lets its state-change events be
    ''' handled through Handles clauses like those of the standard controls.
    ''' </summary>
    Friend WithEvents DACTriStateSwitch As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents DigitalIOSwitchPanel As System.Windows.Forms.Panel
    Friend WithEvents DigitalInputsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    ''' <summary>
    ''' Eight input indicators, numbered 0 to 7, while ReadDigitalInputs delivers its inputs in one
    ''' 16-bit Short.
    ''' </summary>
    Friend WithEvents DigitalInputLed0 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents DigitalInputLed1 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents DigitalInputLed2 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents DigitalInputLed3 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents DigitalInputLed4 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents DigitalInputLed5 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents DigitalInputLed6 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents DigitalInputLed7 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents KnobBoxSwitch0 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    ''' <summary>
    ''' Buttons that request the knob box switch and digital input readings from the box through
    ''' their Handles clauses.
    ''' </summary>
    Friend WithEvents ReadKnobBoxSwitchesButton As System.Windows.Forms.Button
    Friend WithEvents ReadDigitalInputsButton As System.Windows.Forms.Button
    Friend WithEvents KnobBoxSwitch7 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents KnobBoxSwitch6 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents KnobBoxSwitch5 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents KnobBoxSwitch4 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents KnobBoxSwitch3 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents KnobBoxSwitch2 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents KnobBoxSwitch1 As NationalInstruments.UI.WindowsForms.Switch
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed7 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed6 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed5 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed4 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed3 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed2 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed1 As NationalInstruments.UI.WindowsForms.Led
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents DigitalOutputLed0 As NationalInstruments.UI.WindowsForms.Led
    ''' <summary>
    ''' Eight output check boxes, numbered 0 to 7, paired with DigitalOutputLed0 to
    ''' DigitalOutputLed7. SetDigitalOutputs takes all outputs as one 16-bit value.
    ''' </summary>
    Friend WithEvents DigitalOutput0Control As System.Windows.Forms.CheckBox
    Friend WithEvents DigitalOutput1Control As System.Windows.Forms.CheckBox
    Friend WithEvents DigitalOutput2Control As System.Windows.Forms.CheckBox
    Friend WithEvents DigitalOutput3Control As System.Windows.Forms.CheckBox
    Friend WithEvents DigitalOutput4Control As System.Windows.Forms.CheckBox
    Friend WithEvents DigitalOutput5Control As System.Windows.Forms.CheckBox
    Friend WithEvents DigitalOutput6Control As System.Windows.Forms.CheckBox
    Friend WithEvents DigitalOutput7Control As System.Windows.Forms.CheckBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    ''' <summary>
    ''' Chooses the motor group. Every motor import takes the group as a 16-bit Short, so the combo
    ''' box's Integer index or selected item must be narrowed with CShort before use.
    ''' </summary>
    Friend WithEvents MotorGroupControl As System.Windows.Forms.ComboBox
    Friend WithEvents MotorXHomeButton As System.Windows.Forms.Button
    Friend WithEvents MotorYHomeButton As System.Windows.Forms.Button
    Friend WithEvents MotorZHomeButton As System.Windows.Forms.Button
    Friend WithEvents AllMotorsHomeButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Per-axis backoff inputs, even though HomeMotorBackoff takes only a group and a box index.
    ''' </summary>
    Friend WithEvents MotorXHomeBackoffControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorYHomeBackoffControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorZHomeBackoffControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    ''' <summary>
    ''' Home speed input. HomeMotorSpeed accepts only 0 to 255 as a Byte, while SetMotorHomeSpeed
    ''' accepts a 32-bit Integer, so the safe range depends on which of the two receives this value.
    ''' </summary>
    Friend WithEvents MotorHomeSpeedControl As System.Windows.Forms.NumericUpDown
    Friend WithEvents MotorHomeSpeedButton As System.Windows.Forms.Button
End Class
