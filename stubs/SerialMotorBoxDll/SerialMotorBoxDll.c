/*
 * Stand-in for SerialMotorBoxDll.dll, the serial motor box's Windows driver DLL, and for the box
 * itself, neither of which can be had here. Built as libSerialMotorBoxDll.so beside the program,
 * where Mono finds it for DllImport("SerialMotorBoxDll.dll").
 *
 * It keeps the box's state in memory for box indexes 0 to 4 and returns 0 for success, -1 for an
 * index, group, axis or channel out of range. A move completes before the call returns. The
 * digital inputs and knob-box switches are read from SERIALMOTORBOX_DIGITAL_INPUTS and
 * SERIALMOTORBOX_KNOB_SWITCHES (decimal, unset = 0) at each read. Every call appends one line, its
 * name and arguments as received, to the file named by SERIALMOTORBOX_LOG, or to stderr.
 */
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>

#define BOXES 5
#define GROUPS 6 /* the primary group (-1) and auxiliary groups 1 to 5 */
#define AXES 3
#define SHUTTERS 3
#define DACS 12

struct axis {
    int32_t position, speed, acceleration, homeSpeed;
};

static struct box {
    struct axis axes[GROUPS][AXES];
    int32_t circuit, shutterStates[SHUTTERS], dacsTriStated;
    int16_t pulseDurations[SHUTTERS], dacs[DACS], digitalOutputs;
} boxes[BOXES];

static void logCall(const char *format, ...)
{
    const char *path = getenv("SERIALMOTORBOX_LOG");
    FILE *out = path && *path ? fopen(path, "a") : NULL;
    va_list args;

    va_start(args, format);
    vfprintf(out ? out : stderr, format, args);
    va_end(args);
    fputc('\n', out ? out : stderr);
    if (out)
        fclose(out);
}

static struct box *findBox(int32_t boxIndex)
{
    return boxIndex >= 0 && boxIndex < BOXES ? &boxes[boxIndex] : NULL;
}

/* The axes of one motor group: -1 is the primary group, 1 to 5 the auxiliary ones. */
static struct axis *findGroup(int16_t motorGroup, int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);
    int group = motorGroup == -1 ? 0 : motorGroup;

    return box && group >= 0 && group < GROUPS ? box->axes[group] : NULL;
}

static struct axis *findAxis(int16_t motorGroup, int16_t motor, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    return axes && motor >= 0 && motor < AXES ? &axes[motor] : NULL;
}

static int32_t readBits(const char *name)
{
    const char *value = getenv(name);

    return value ? (int32_t)strtol(value, NULL, 10) : 0;
}

int32_t InitMotorBox(int32_t serialPort, int32_t baudRate, int32_t dataBits, int32_t stopBits, int32_t parity, int32_t boxIndex)
{
    logCall("InitMotorBox %d %d %d %d %d %d", serialPort, baudRate, dataBits, stopBits, parity, boxIndex);
    return findBox(boxIndex) ? 0 : -1;
}

int32_t Reset(int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("Reset %d", boxIndex);
    if (!box)
        return -1;
    *box = (struct box){0};
    return 0;
}

int32_t SetMotorAcceleration(int16_t motorGroup, int16_t motor, int32_t acceleration, int32_t boxIndex)
{
    struct axis *axis = findAxis(motorGroup, motor, boxIndex);

    logCall("SetMotorAcceleration %d %d %d %d", motorGroup, motor, acceleration, boxIndex);
    if (!axis)
        return -1;
    axis->acceleration = acceleration;
    return 0;
}

int32_t SetMotorSpeed(int16_t motorGroup, int16_t motor, int32_t speed, int32_t boxIndex)
{
    struct axis *axis = findAxis(motorGroup, motor, boxIndex);

    logCall("SetMotorSpeed %d %d %d %d", motorGroup, motor, speed, boxIndex);
    if (!axis)
        return -1;
    axis->speed = speed;
    return 0;
}

int32_t SetMotorInitialPosition(int16_t motorGroup, int16_t motor, int32_t position, int32_t boxIndex)
{
    struct axis *axis = findAxis(motorGroup, motor, boxIndex);

    logCall("SetMotorInitialPosition %d %d %d %d", motorGroup, motor, position, boxIndex);
    if (!axis)
        return -1;
    axis->position = position;
    return 0;
}

int32_t SetMotorAccelerationAllAxes(int16_t motorGroup, int32_t x, int32_t y, int32_t z, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    logCall("SetMotorAccelerationAllAxes %d %d %d %d %d", motorGroup, x, y, z, boxIndex);
    if (!axes)
        return -1;
    axes[0].acceleration = x;
    axes[1].acceleration = y;
    axes[2].acceleration = z;
    return 0;
}

int32_t SetMotorSpeedAllAxes(int16_t motorGroup, int32_t x, int32_t y, int32_t z, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    logCall("SetMotorSpeedAllAxes %d %d %d %d %d", motorGroup, x, y, z, boxIndex);
    if (!axes)
        return -1;
    axes[0].speed = x;
    axes[1].speed = y;
    axes[2].speed = z;
    return 0;
}

int32_t SetMotorInitialPositionAllAxes(int16_t motorGroup, int32_t x, int32_t y, int32_t z, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    logCall("SetMotorInitialPositionAllAxes %d %d %d %d %d", motorGroup, x, y, z, boxIndex);
    if (!axes)
        return -1;
    axes[0].position = x;
    axes[1].position = y;
    axes[2].position = z;
    return 0;
}

/* Mode 0 moves to the position given, mode 1 by the steps given. */
static void move(struct axis *axis, int32_t steps, int16_t mode)
{
    axis->position = mode == 0 ? steps : axis->position + steps;
}

int32_t MoveMotor(int16_t motorGroup, int16_t motor, int32_t steps, int16_t mode, int16_t waitState, int32_t boxIndex)
{
    struct axis *axis = findAxis(motorGroup, motor, boxIndex);

    logCall("MoveMotor %d %d %d %d %d %d", motorGroup, motor, steps, mode, waitState, boxIndex);
    if (!axis)
        return -1;
    move(axis, steps, mode);
    return 0;
}

int32_t MoveMotorAllAxes(int16_t motorGroup, int32_t x, int32_t y, int32_t z, int16_t mode, int16_t waitState, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    logCall("MoveMotorAllAxes %d %d %d %d %d %d %d", motorGroup, x, y, z, mode, waitState, boxIndex);
    if (!axes)
        return -1;
    move(&axes[0], x, mode);
    move(&axes[1], y, mode);
    move(&axes[2], z, mode);
    return 0;
}

int32_t GetMotorPosition(int16_t motorGroup, int16_t motor, int32_t boxIndex)
{
    struct axis *axis = findAxis(motorGroup, motor, boxIndex);

    logCall("GetMotorPosition %d %d %d", motorGroup, motor, boxIndex);
    return axis ? axis->position : -1;
}

int32_t GetMotorPositionAllAxes(int16_t motorGroup, int32_t *x, int32_t *y, int32_t *z, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    logCall("GetMotorPositionAllAxes %d %d", motorGroup, boxIndex);
    if (!axes)
        return -1;
    *x = axes[0].position;
    *y = axes[1].position;
    *z = axes[2].position;
    return 0;
}

int32_t HomeMotor(int16_t motorGroup, int16_t motor, int32_t boxIndex)
{
    struct axis *axis = findAxis(motorGroup, motor, boxIndex);

    logCall("HomeMotor %d %d %d", motorGroup, motor, boxIndex);
    if (!axis)
        return -1;
    axis->position = 0;
    return 0;
}

int32_t HomeMotorAllAxes(int16_t motorGroup, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    logCall("HomeMotorAllAxes %d %d", motorGroup, boxIndex);
    if (!axes)
        return -1;
    for (int i = 0; i < AXES; i++)
        axes[i].position = 0;
    return 0;
}

int32_t HomeMotorBackoff(int16_t motorGroup, int32_t boxIndex)
{
    logCall("HomeMotorBackoff %d %d", motorGroup, boxIndex);
    return findGroup(motorGroup, boxIndex) ? 0 : -1;
}

int32_t SetMotorHomeSpeed(int16_t motorGroup, int16_t motor, int32_t speed, int32_t boxIndex)
{
    struct axis *axis = findAxis(motorGroup, motor, boxIndex);

    logCall("SetMotorHomeSpeed %d %d %d %d", motorGroup, motor, speed, boxIndex);
    if (!axis)
        return -1;
    axis->homeSpeed = speed;
    return 0;
}

int32_t HomeMotorSpeed(int16_t motorGroup, uint8_t speed, int32_t boxIndex)
{
    struct axis *axes = findGroup(motorGroup, boxIndex);

    logCall("HomeMotorSpeed %d %d %d", motorGroup, speed, boxIndex);
    if (!axes)
        return -1;
    for (int i = 0; i < AXES; i++)
        axes[i].homeSpeed = speed;
    return 0;
}

int32_t SetShutterPulseGenerationCircuitry(int32_t circuitState, int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("SetShutterPulseGenerationCircuitry %d %d", circuitState, boxIndex);
    if (!box)
        return -1;
    box->circuit = circuitState != 0;
    return 0;
}

/* Shutters are numbered 1 to 3. */
int32_t SetShutterState(int16_t shutterNumber, int32_t shutterState, int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("SetShutterState %d %d %d", shutterNumber, shutterState, boxIndex);
    if (!box || shutterNumber < 1 || shutterNumber > SHUTTERS)
        return -1;
    box->shutterStates[shutterNumber - 1] = shutterState != 0;
    return 0;
}

int32_t SetShutterPulseDuration(int16_t shutterNumber, int16_t duration, int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("SetShutterPulseDuration %d %d %d", shutterNumber, duration, boxIndex);
    if (!box || shutterNumber < 1 || shutterNumber > SHUTTERS)
        return -1;
    box->pulseDurations[shutterNumber - 1] = duration;
    return 0;
}

int32_t EnableDACs(int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("EnableDACs %d", boxIndex);
    if (!box)
        return -1;
    box->dacsTriStated = 0;
    return 0;
}

int32_t TriStateDACs(int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("TriStateDACs %d", boxIndex);
    if (!box)
        return -1;
    box->dacsTriStated = 1;
    return 0;
}

/* DAC channels are numbered 0 to 11. */
int32_t SetDACOutput(int16_t dacNumber, int16_t dacValue, int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("SetDACOutput %d %d %d", dacNumber, dacValue, boxIndex);
    if (!box || dacNumber < 0 || dacNumber >= DACS)
        return -1;
    box->dacs[dacNumber] = dacValue;
    return 0;
}

int32_t ReadDigitalInputs(int16_t *digitalInputs, int32_t boxIndex)
{
    logCall("ReadDigitalInputs %d", boxIndex);
    if (!findBox(boxIndex))
        return -1;
    *digitalInputs = (int16_t)readBits("SERIALMOTORBOX_DIGITAL_INPUTS");
    return 0;
}

int32_t ReadKnobBoxSwitches(int16_t *switches, int32_t boxIndex)
{
    logCall("ReadKnobBoxSwitches %d", boxIndex);
    if (!findBox(boxIndex))
        return -1;
    *switches = (int16_t)readBits("SERIALMOTORBOX_KNOB_SWITCHES");
    return 0;
}

int32_t SetDigitalOutputs(int16_t digitalOutputs, int32_t boxIndex)
{
    struct box *box = findBox(boxIndex);

    logCall("SetDigitalOutputs %d %d", digitalOutputs, boxIndex);
    if (!box)
        return -1;
    box->digitalOutputs = digitalOutputs;
    return 0;
}
