/* Stand-in for JDUPAL_C_DLL.dll, the native driver of the USB signal-tower lamp, which is a device
   and not to be had here. Each lamp only keeps in memory what was last set on it. The attached
   device ids come from JDUPAL_DEVICES, a comma-separated list; unset, device 0 alone is attached.
   With a real lamp, its maker's JDUPAL_C_DLL.dll goes beside the program instead. */
#include <errno.h>
#include <stdint.h>
#include <stdlib.h>

#define MAX_LAMPS 64

typedef struct {
    uint32_t id;
    int open;
    int lamp[4];               /* red, green, yellow, buzzer */
    unsigned char frequency[4];
    int model;
    unsigned char manual[6];   /* warn red, warn beep, help yellow, help beep, normal green, normal beep */
} Lamp;

static Lamp lamps[MAX_LAMPS];
static int lamp_count;

int JG_IfExist(uint32_t id)
{
    const char *list = getenv("JDUPAL_DEVICES");
    char *end;
    if (list == NULL)
        return id == 0;
    while (*list != '\0') {
        unsigned long value = strtoul(list, &end, 10);
        if (end != list && value == id)
            return 1;
        list = *end != '\0' ? end + 1 : end;
    }
    return 0;
}

static Lamp *find(uint32_t id)
{
    for (int i = 0; i < lamp_count; i++)
        if (lamps[i].id == id)
            return &lamps[i];
    return NULL;
}

/* The lamp if it is open; else NULL with errno set. */
static Lamp *open_lamp(uint32_t id)
{
    Lamp *lamp = find(id);
    if (lamp == NULL || !lamp->open) {
        errno = EBADF;
        return NULL;
    }
    return lamp;
}

int JG_OpenDV(uint32_t id)
{
    Lamp *lamp = find(id);
    if (!JG_IfExist(id)) {
        errno = ENODEV;
        return 0;
    }
    if (lamp == NULL) {
        if (lamp_count == MAX_LAMPS) {
            errno = ENOMEM;
            return 0;
        }
        lamp = &lamps[lamp_count++];
        lamp->id = id;
    }
    lamp->open = 1;
    return 1;
}

void JG_CloseDV(uint32_t id)
{
    Lamp *lamp = find(id);
    if (lamp != NULL)
        lamp->open = 0;
}

int JG_SetLamp_Beep(uint32_t id, int red, unsigned char red_frequency, int green, unsigned char green_frequency,
                    int yellow, unsigned char yellow_frequency, int beep, unsigned char beep_frequency)
{
    Lamp *lamp = open_lamp(id);
    if (lamp == NULL)
        return 0;
    lamp->lamp[0] = red;
    lamp->frequency[0] = red_frequency;
    lamp->lamp[1] = green;
    lamp->frequency[1] = green_frequency;
    lamp->lamp[2] = yellow;
    lamp->frequency[2] = yellow_frequency;
    lamp->lamp[3] = beep;
    lamp->frequency[3] = beep_frequency;
    return 1;
}

int JG_GetLamp_Beep(uint32_t id, int *red, unsigned char *red_frequency, int *green, unsigned char *green_frequency,
                    int *yellow, unsigned char *yellow_frequency, int *beep, unsigned char *beep_frequency)
{
    Lamp *lamp = open_lamp(id);
    if (lamp == NULL)
        return 0;
    *red = lamp->lamp[0];
    *red_frequency = lamp->frequency[0];
    *green = lamp->lamp[1];
    *green_frequency = lamp->frequency[1];
    *yellow = lamp->lamp[2];
    *yellow_frequency = lamp->frequency[2];
    *beep = lamp->lamp[3];
    *beep_frequency = lamp->frequency[3];
    return 1;
}

int JG_SetModel(uint32_t id, int model)
{
    Lamp *lamp = open_lamp(id);
    if (lamp == NULL)
        return 0;
    lamp->model = model;
    return 1;
}

int JG_GetModel(uint32_t id, int *model)
{
    Lamp *lamp = open_lamp(id);
    if (lamp == NULL)
        return 0;
    *model = lamp->model;
    return 1;
}

int JG_Clear(uint32_t id)
{
    Lamp *lamp = open_lamp(id);
    if (lamp == NULL)
        return 0;
    for (int i = 0; i < 4; i++) {
        lamp->lamp[i] = 0;
        lamp->frequency[i] = 0;
    }
    return 1;
}

int JG_SetManual(uint32_t id, unsigned char warn_red, unsigned char warn_beep, unsigned char help_yellow,
                 unsigned char help_beep, unsigned char normal_green, unsigned char normal_beep)
{
    Lamp *lamp = open_lamp(id);
    if (lamp == NULL)
        return 0;
    lamp->manual[0] = warn_red;
    lamp->manual[1] = warn_beep;
    lamp->manual[2] = help_yellow;
    lamp->manual[3] = help_beep;
    lamp->manual[4] = normal_green;
    lamp->manual[5] = normal_beep;
    return 1;
}

int JG_GetManual(uint32_t id, unsigned char *warn_red, unsigned char *warn_beep, unsigned char *help_yellow,
                 unsigned char *help_beep, unsigned char *normal_green, unsigned char *normal_beep)
{
    Lamp *lamp = open_lamp(id);
    if (lamp == NULL)
        return 0;
    *warn_red = lamp->manual[0];
    *warn_beep = lamp->manual[1];
    *help_yellow = lamp->manual[2];
    *help_beep = lamp->manual[3];
    *normal_green = lamp->manual[4];
    *normal_beep = lamp->manual[5];
    return 1;
}
