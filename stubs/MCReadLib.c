/*
 * Stand-in for MCReadLib.dll, the magnetic card reader's driver, so that MCReadLibNet runs under
 * Mono without the device. Built as libMCReadLib.so, which Mono loads for "MCReadLib.dll".
 * It exports the functions of MCReadLibNet's dllApi, with the values of MCReadLibNet.Def.
 * The card: the environment variable MCREADLIB_CARD names a text file that stands for the card
 * swiped through the reader, four lines: the JIS2, ISO1, ISO2 and ISO3 track data in that order.
 * An empty line is a blank track; no file is no card.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

enum { MCR_NO_DATA = 0x00, MCR_DATA_SUCCESS = 0x01, MCR_BUFFER_FULL_ERR = 0x04,
       MCR_AUTO_POWER_OFF = 0x100000, MCR_DATA_ERROR = -1 };
enum { MCR_MODEL_JIS2 = 0, MCR_MODEL_ISO3 = 1, MCR_MODEL_INVALID = -1 };
enum { JIS2, ISO1, ISO2, ISO3, TRACKS };
#define MCR_RAWSIZE 92

static const int track_size[TRACKS] = { 69, 76, 37, 104 }; /* Def.DATA_SISE */
/* The tracks of each Def.TRACK value, a bit a track in the order above. */
static const int selection[10] = {
  0xF, 1 << ISO1, 1 << ISO2, 1 << JIS2, 1 << ISO3, 1 << ISO1 | 1 << ISO2, 1 << ISO1 | 1 << JIS2,
  1 << ISO1 | 1 << ISO3, 1 << ISO2 | 1 << JIS2, 1 << ISO2 | 1 << ISO3
};

static int target_track, event_notification, auto_power_off, powered_off, last_status;
static uint8_t data_length[TRACKS];
static double last_call;

/* Every call passes here first: after auto_power_off seconds without a call the reader is off. */
static void call(void) {
  struct timespec now;
  clock_gettime(CLOCK_MONOTONIC, &now);
  double t = now.tv_sec + now.tv_nsec / 1e9;
  if (auto_power_off > 0 && last_call > 0 && t - last_call >= auto_power_off) powered_off = 1;
  last_call = t;
}

/* The card's four tracks; 0 when there is no card. */
static int card(char track[TRACKS][512]) {
  const char *name = getenv("MCREADLIB_CARD");
  FILE *f = name ? fopen(name, "r") : NULL;
  if (!f) return 0;
  for (int i = 0; i < TRACKS; i++) {
    if (!fgets(track[i], sizeof track[i], f)) track[i][0] = 0;
    track[i][strcspn(track[i], "\r\n")] = 0;
  }
  fclose(f);
  return 1;
}

/* Reads the selected tracks; raw reads take 92 bytes a track and check no length. */
static int read_tracks(uint8_t *data[TRACKS], int *status[TRACKS], int raw) {
  char track[TRACKS][512];
  call();
  if (powered_off) {
    memset(data_length, 0, sizeof data_length);
    for (int i = 0; i < TRACKS; i++) *status[i] = MCR_AUTO_POWER_OFF;
    return MCR_AUTO_POWER_OFF;
  }
  int inserted = card(track);
  last_status = 0;
  for (int i = 0; i < TRACKS; i++) {
    size_t length = inserted && selection[target_track] >> i & 1 ? strlen(track[i]) : 0;
    size_t room = raw ? MCR_RAWSIZE : track_size[i];
    *status[i] = length ? MCR_DATA_SUCCESS : MCR_NO_DATA;
    if (length > room) {
      length = room;
      if (!raw) *status[i] = MCR_BUFFER_FULL_ERR;
    }
    memcpy(data[i], track[i], length);
    data_length[i] = (uint8_t)length;
    last_status |= *status[i];
  }
  return last_status;
}

int MCROpen(void *hWnd) {
  (void)hWnd;
  call();
  return 0;
}

int MCRClose(void) {
  call();
  return 0;
}

int MCRSelectTrack(int dwTargetTrack) {
  call();
  if (dwTargetTrack < 0 || dwTargetTrack > 9) return MCR_DATA_ERROR; /* no such Def.TRACK */
  target_track = dwTargetTrack;
  return 0;
}

int MCRSetEventNotification(int bEnable) {
  call();
  event_notification = bEnable != 0;
  return 0;
}

int MCRGetEventNotification(void) {
  call();
  return event_notification;
}

int MCRGetStatus(void) {
  call();
  return powered_off ? MCR_AUTO_POWER_OFF : last_status;
}

int MCRSetAutoPowerOff(int dwTime) {
  call();
  auto_power_off = dwTime;
  return 0;
}

int MCRGetAutoPowerOff(int *dwTime) {
  call();
  *dwTime = auto_power_off;
  return 0;
}

int MCRResume(void) {
  call();
  powered_off = 0;
  return 0;
}

int MCRGetModelInfo(void) {
  char track[TRACKS][512];
  call();
  if (!card(track)) return MCR_MODEL_INVALID;
  if (track[JIS2][0]) return MCR_MODEL_JIS2;
  return track[ISO1][0] || track[ISO2][0] || track[ISO3][0] ? MCR_MODEL_ISO3 : MCR_MODEL_INVALID;
}

int MCRGetDataLength(uint8_t *DataLenJIS2, uint8_t *DataLenISO1, uint8_t *DataLenISO2,
                     uint8_t *DataLenISO3) {
  call();
  *DataLenJIS2 = data_length[JIS2];
  *DataLenISO1 = data_length[ISO1];
  *DataLenISO2 = data_length[ISO2];
  *DataLenISO3 = data_length[ISO3];
  return 0;
}

int MCRRead(uint8_t *DataJIS2, uint8_t *DataISO1, uint8_t *DataISO2, uint8_t *DataISO3,
            int *StatusJIS2, int *StatusISO1, int *StatusISO2, int *StatusISO3) {
  uint8_t *data[TRACKS] = { DataJIS2, DataISO1, DataISO2, DataISO3 };
  int *status[TRACKS] = { StatusJIS2, StatusISO1, StatusISO2, StatusISO3 };
  return read_tracks(data, status, 0);
}

int MCRReadRaw(uint8_t *DataJIS2, uint8_t *DataISO1, uint8_t *DataISO2, uint8_t *DataISO3,
               int *StatusJIS2, int *StatusISO1, int *StatusISO2, int *StatusISO3) {
  uint8_t *data[TRACKS] = { DataJIS2, DataISO1, DataISO2, DataISO3 };
  int *status[TRACKS] = { StatusJIS2, StatusISO1, StatusISO2, StatusISO3 };
  return read_tracks(data, status, 1);
}
