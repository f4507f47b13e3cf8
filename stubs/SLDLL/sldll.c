/*
 * Stand-in for the licence library SLDLL.DLL, which can't be had here. It is NOT the real
 * licensing library: it exports the five functions that 002_AldeRo/src/Lic.cs imports, with the
 * same signatures, and always refuses. No key, setting or date makes it accept.
 */
#include <string.h>

#if defined(_WIN32)
#define SL_EXPORT __declspec(dllexport)
#define SL_CALL __stdcall
#else
#define SL_EXPORT __attribute__((visibility("default")))
#define SL_CALL
#endif

/* No licence system to open: refuse. */
SL_EXPORT int SL_CALL slInit(const char *password, int prod, int ver)
{
	(void)password; (void)prod; (void)ver;
	return 0;
}

/* No licence is stored: zero every output and refuse. */
SL_EXPORT int SL_CALL slGetLicence(unsigned short *day, unsigned short *month, unsigned short *year,
	unsigned short *fTimeLimit, unsigned short *uid, unsigned short *ud1, unsigned short *ud2)
{
	unsigned short *out[] = { day, month, year, fTimeLimit, uid, ud1, ud2 };
	size_t i;
	for (i = 0; i < sizeof out / sizeof out[0]; i++)
		if (out[i])
			*out[i] = 0;
	return 0;
}

/* Every key is invalid. */
SL_EXPORT int SL_CALL slValidateLicence(const char *lic)
{
	(void)lic;
	return 0;
}

/* Stores nothing. */
SL_EXPORT int SL_CALL slPutLicence(const char *lic)
{
	(void)lic;
	return 0;
}

/* No installation ID: an empty string. */
SL_EXPORT void SL_CALL slGetInstId(unsigned char *instid)
{
	if (instid)
		instid[0] = 0;
}
