/*
 * Stand-in for the monitoring board's driver library (FcsrasapiP.dll / FcSrasapiP.dll).
 * The board is a device that this machine lacks, so this library answers from a board file
 * instead: the path in FCRAS_BOARD, else fcras-board.txt in the current folder. The file is
 * read on every call; its lines are key=value (see README.md). Without it, or without the
 * line that a call needs, a call returns FCSRASAPI_DRVERR. The board's SRAM is the file
 * fcras-sram.bin beside the board file. Built with gcc as an ELF shared library and copied
 * next to each program under the name that program loads.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define FCSRASAPI_SUCCESS 0
#define FCSRASAPI_DRVERR 1

#define FCSRAM_USER_START 0x0
#define FCSRAM_USER_END 0x1FFFF
#define FCSRAM_SYSTEM_START 0x20000
#define FCSRAM_SYSTEM_END 0x3FFFF
#define FCSRAM_FREE_END 0x7FDFF
#define FCSRAM_RECORD_SIZE 0x20

#define MAX_LINES 64

static char lines[MAX_LINES][256];
static int line_count;

static const char *board_path(void)
{
	const char *path = getenv("FCRAS_BOARD");
	return path && *path ? path : "fcras-board.txt";
}

/* Reads the board file into lines; 0 when there is none. */
static int load(void)
{
	FILE *f = fopen(board_path(), "r");
	if (!f)
		return 0;
	line_count = 0;
	while (line_count < MAX_LINES && fgets(lines[line_count], sizeof lines[0], f)) {
		lines[line_count][strcspn(lines[line_count], "\r\n")] = '\0';
		line_count++;
	}
	fclose(f);
	return 1;
}

static int find(const char *key)
{
	size_t n = strlen(key);
	for (int i = 0; i < line_count; i++)
		if (strncmp(lines[i], key, n) == 0 && lines[i][n] == '=')
			return i;
	return -1;
}

/* The number on the key's line, such as 0x20 or 42; 0 when the line is missing. */
static int get(const char *key, long *value)
{
	int i = find(key);
	if (i < 0)
		return 0;
	*value = strtol(lines[i] + strlen(key) + 1, NULL, 0);
	return 1;
}

/* Fills out with the first n comma-separated bytes of the key's line; 0 when there are fewer. */
static int get_bytes(const char *key, unsigned char *out, int n)
{
	int i = find(key);
	if (i < 0)
		return 0;
	char *s = lines[i] + strlen(key) + 1, *end;
	for (int k = 0; k < n; k++) {
		long v = strtol(s, &end, 0);
		if (end == s)
			return 0;
		out[k] = (unsigned char)v;
		s = end + strspn(end, ", ");
	}
	return 1;
}

/* Writes key=value into the board file, where a user sees it: hex for bytes, else decimal. */
static int put(const char *key, long value, int hex)
{
	if (!load())
		return FCSRASAPI_DRVERR;
	int i = find(key);
	if (i < 0) {
		if (line_count == MAX_LINES)
			return FCSRASAPI_DRVERR;
		i = line_count++;
	}
	snprintf(lines[i], sizeof lines[0], hex ? "%s=0x%02lX" : "%s=%ld", key, value);
	FILE *f = fopen(board_path(), "w");
	if (!f)
		return FCSRASAPI_DRVERR;
	for (int k = 0; k < line_count; k++)
		fprintf(f, "%s\n", lines[k]);
	fclose(f);
	return FCSRASAPI_SUCCESS;
}

static int read_byte(const char *key, unsigned char *out)
{
	long v;
	if (!load() || !get(key, &v))
		return FCSRASAPI_DRVERR;
	*out = (unsigned char)v;
	return FCSRASAPI_SUCCESS;
}

/* Reads or writes size bytes of SRAM at offset; a range past FCSRAM_FREE_END is refused. */
static int sram_io(long offset, void *data, long size, int write)
{
	if (offset < 0 || size < 0 || offset + size > FCSRAM_FREE_END + 1)
		return FCSRASAPI_DRVERR;
	char path[4096];
	const char *board = board_path(), *slash = strrchr(board, '/');
	int dir = slash ? (int)(slash - board + 1) : 0;
	snprintf(path, sizeof path, "%.*sfcras-sram.bin", dir, board);
	FILE *f = fopen(path, "r+b");
	if (!f) {
		f = fopen(path, "w+b");
		if (!f)
			return FCSRASAPI_DRVERR;
		void *zero = calloc(1, FCSRAM_FREE_END + 1);
		fwrite(zero, 1, FCSRAM_FREE_END + 1, f);
		free(zero);
	}
	fseek(f, offset, SEEK_SET);
	size_t done = write ? fwrite(data, 1, size, f) : fread(data, 1, size, f);
	fclose(f);
	return done == (size_t)size ? FCSRASAPI_SUCCESS : FCSRASAPI_DRVERR;
}

/* ---- Called by FcMirrorVCS, PelreVel and WindowsApplication1 (and SampAP's open/close) ---- */

int fcsoftrasOpenP(void)
{
	return load() ? FCSRASAPI_SUCCESS : FCSRASAPI_DRVERR;
}

int fcsoftrasCloseP(void)
{
	return load() ? FCSRASAPI_SUCCESS : FCSRASAPI_DRVERR;
}

int fcsoftrasGetMirrorStatusP(unsigned char drive, unsigned char **buff)
{
	return read_byte("mirror", &(*buff)[0]);
}

int fcsoftrasGetMirrorReconProgressP(unsigned char drive, unsigned char *progress)
{
	return read_byte("progress", progress);
}

int fcsoftrasGetTempP(unsigned char **buff)
{
	long cpu, in, ext;
	if (!load() || !get("cpu", &cpu) || !get("int", &in) || !get("ext", &ext))
		return FCSRASAPI_DRVERR;
	(*buff)[2] = (unsigned char)cpu;
	(*buff)[3] = (unsigned char)in;
	(*buff)[4] = (unsigned char)ext;
	return FCSRASAPI_SUCCESS;
}

int fcsoftrasGetFanInfP(unsigned char **buff)
{
	char key[8];
	if (!load())
		return FCSRASAPI_DRVERR;
	(*buff)[0] = 0;
	for (int n = 0; n < 5; n++) {
		snprintf(key, sizeof key, "fan%d", n + 1);
		if (find(key) >= 0)
			(*buff)[0] |= 1 << n;
	}
	return FCSRASAPI_SUCCESS;
}

int fcsoftrasGetFanP(unsigned char **buff)
{
	char key[8];
	long rpm;
	if (!load())
		return FCSRASAPI_DRVERR;
	for (int n = 0; n < 5; n++) {
		snprintf(key, sizeof key, "fan%d", n + 1);
		if (get(key, &rpm)) {
			(*buff)[n * 2 + 2] = rpm & 0xFF;
			(*buff)[n * 2 + 3] = (rpm >> 8) & 0xFF;
		}
	}
	return FCSRASAPI_SUCCESS;
}

/* ---- Called by SampAP's Module1 (mapped from its '@' names by SampAP.exe.config) ---- */

int fcrasRegisterAlarmApWindowP(int hwnd)
{
	return put("alarmwnd", hwnd, 0);
}

int fcrasUnregisterAlarmApWindowP(void)
{
	return put("alarmwnd", 0, 0);
}

int fcrasResetAndStartWDTP(int value)
{
	return put("wdt", value, 0);
}

int fcrasStopWDTP(void)
{
	return put("wdt", 0, 0);
}

int fcrasGetStatusP(unsigned char *status)
{
	return load() && get_bytes("status", status, 6) ? FCSRASAPI_SUCCESS : FCSRASAPI_DRVERR;
}

int fcrasGetStatusX009P(unsigned char *status)
{
	return load() && get_bytes("status", status, 9) ? FCSRASAPI_SUCCESS : FCSRASAPI_DRVERR;
}

int fcrasDigitalInP(unsigned char *data)
{
	return read_byte("din", data);
}

int fcrasDigitalOutP(unsigned char data)
{
	return put("dout", data, 1);
}

int fcras7SegmentOutP(unsigned char data)
{
	return put("seg7", data, 1);
}

int fcrasExtLimitOutP(unsigned char data)
{
	return put("extlimit", data, 1);
}

int fcrasIntLimitOutP(unsigned char data)
{
	return put("intlimit", data, 1);
}

int fcrasGetExtLimitP(unsigned char *data)
{
	return read_byte("extlimit", data);
}

int fcrasGetIntLimitP(unsigned char *data)
{
	return read_byte("intlimit", data);
}

static long current(const char *key, long start)
{
	long value;
	return get(key, &value) ? value : start;
}

int fcrasSRAMGetUserCurrentP(int *offset)
{
	if (!load())
		return FCSRASAPI_DRVERR;
	*offset = (int)current("usercur", FCSRAM_USER_START);
	return FCSRASAPI_SUCCESS;
}

int fcrasSRAMGetSystemCurrentP(int *offset)
{
	if (!load())
		return FCSRASAPI_DRVERR;
	*offset = (int)current("syscur", FCSRAM_SYSTEM_START);
	return FCSRASAPI_SUCCESS;
}

/* Stores the record at the user area's current offset and its time at the system area's. */
int fcrasSRAMWriteP(unsigned char *record)
{
	if (!load())
		return FCSRASAPI_DRVERR;
	long user = current("usercur", FCSRAM_USER_START), sys = current("syscur", FCSRAM_SYSTEM_START);
	time_t now = time(NULL);
	struct tm *t = localtime(&now);
	int year = t->tm_year + 1900;
	unsigned char stamp[8] = { year & 0xFF, year >> 8, t->tm_mon + 1, t->tm_mday,
				   t->tm_hour, t->tm_min, t->tm_sec, 0 };
	if (sram_io(user, record, FCSRAM_RECORD_SIZE, 1) || sram_io(sys, stamp, sizeof stamp, 1))
		return FCSRASAPI_DRVERR;
	user += FCSRAM_RECORD_SIZE;
	sys += FCSRAM_RECORD_SIZE;
	if (user + FCSRAM_RECORD_SIZE > FCSRAM_USER_END + 1)
		user = FCSRAM_USER_START;
	if (sys + FCSRAM_RECORD_SIZE > FCSRAM_SYSTEM_END + 1)
		sys = FCSRAM_SYSTEM_START;
	return put("usercur", user, 1) || put("syscur", sys, 1);
}

/* Reads the record at a user-area offset and the time stored at the same place of the system area. */
int fcrasSRAMReadP(int offset, unsigned char *date, unsigned char *data)
{
	if (!load() || offset < FCSRAM_USER_START || offset + FCSRAM_RECORD_SIZE > FCSRAM_USER_END + 1)
		return FCSRASAPI_DRVERR;
	if (sram_io(offset, data, FCSRAM_RECORD_SIZE, 0)
	    || sram_io(FCSRAM_SYSTEM_START + offset - FCSRAM_USER_START, date, 8, 0))
		return FCSRASAPI_DRVERR;
	return FCSRASAPI_SUCCESS;
}

int fcrasSRAMReadPhyP(int offset, unsigned char *data, int size)
{
	return load() ? sram_io(offset, data, size, 0) : FCSRASAPI_DRVERR;
}

int fcrasSRAMWritePhyP(int offset, unsigned char *data, int size)
{
	return load() ? sram_io(offset, data, size, 1) : FCSRASAPI_DRVERR;
}

/* Zeroes the user and system areas and sets both current offsets back to their starts. */
int fcrasSRAMInitP(short mode)
{
	if (!load())
		return FCSRASAPI_DRVERR;
	void *zero = calloc(1, FCSRAM_SYSTEM_END + 1);
	int ret = sram_io(FCSRAM_USER_START, zero, FCSRAM_SYSTEM_END + 1, 1);
	free(zero);
	return ret || put("usercur", FCSRAM_USER_START, 1) || put("syscur", FCSRAM_SYSTEM_START, 1);
}
