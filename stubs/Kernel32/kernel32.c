/*
 * Stand-in for the Windows kernel32 INI function that BradeVik's cReadWriteHTMLPage calls; it is
 * NOT Windows. Built with gcc as libkernel32.so, which Mono finds for Lib "kernel32". It reads
 * "key=value" lines of a "[section]" of an INI file (names compared without case) and returns the
 * value, or the default. Mono passes the strings of that Declare, the result buffer included, as
 * UTF-8 char*; the count returned is in characters.
 */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

#define LINE_MAX_LEN 4096

static char *trim(char *s)
{
	char *end;
	while (isspace((unsigned char)*s))
		s++;
	end = s + strlen(s);
	while (end > s && isspace((unsigned char)end[-1]))
		*--end = 0;
	return s;
}

/* Copies value into the buffer of size bytes, whole characters only; returns the characters copied. */
static int copy_value(const char *value, char *returned, int size)
{
	int bytes = 0, chars = 0;
	if (!returned || size <= 0)
		return 0;
	while (value[bytes]) {
		int len = 1;
		unsigned char c = (unsigned char)value[bytes];
		if (c >= 0xF0) len = 4; else if (c >= 0xE0) len = 3; else if (c >= 0xC0) len = 2;
		if (bytes + len > size - 1)
			break;
		memcpy(returned + bytes, value + bytes, len);
		bytes += len;
		chars++;
	}
	returned[bytes] = 0;
	return chars;
}

int GetPrivateProfileStringW(const char *section, const char *key, const char *def,
	char *returned, int size, const char *file)
{
	char line[LINE_MAX_LEN];
	int in_section = 0;
	FILE *f = file ? fopen(file, "r") : NULL;

	if (f) {
		while (fgets(line, sizeof line, f)) {
			char *text = trim(line), *eq;
			if (*text == '[') {
				char *close = strchr(text, ']');
				if (close)
					*close = 0;
				in_section = section && strcasecmp(trim(text + 1), section) == 0;
			} else if (in_section && key && (eq = strchr(text, '=')) != NULL) {
				*eq = 0;
				if (strcasecmp(trim(text), key) == 0) {
					fclose(f);
					return copy_value(trim(eq + 1), returned, size);
				}
			}
		}
		fclose(f);
	}
	return copy_value(def ? def : "", returned, size);
}
