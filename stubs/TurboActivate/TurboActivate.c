/*
 * Stand-in for the native licence library TurboActivate.dll, built into libTurboActivate.so
 * beside the program (Mono finds it for "TurboActivate.dll").
 * Product details and handles load; every check answers as a licence server that always
 * refuses: not genuine, not activated, no product key, no feature value, activation and trial
 * refused. Nothing here can be set to answer otherwise.
 */
#include <stdint.h>

typedef uint16_t wchar16;  /* CharSet.Unicode strings arrive as UTF-16 under Mono */

#define TA_OK 0
#define TA_FAIL 1          /* refused, or not genuine / not activated / not valid */
#define TA_NO_KEY 2        /* no product key */
#define TA_INVALID_KEY 3   /* activation refused: the key is not valid */

int TA_PDetsFromPath(const wchar16 *path) { (void)path; return TA_OK; }
int TA_PDetsFromByteArray(const uint8_t *data, int length) { (void)data; (void)length; return TA_OK; }
int TA_GetHandle(const wchar16 *versionGuid) { (void)versionGuid; return 1; }
int TA_SetCustomActDataPath(uint32_t h, const wchar16 *path) { (void)h; (void)path; return TA_OK; }
int TA_SetCustomProxy(const wchar16 *proxy) { (void)proxy; return TA_OK; }
int TA_SetTrialCallback(uint32_t h, void *callback) { (void)h; (void)callback; return TA_OK; }

int TA_GetVersion(uint32_t *major, uint32_t *minor, uint32_t *build, uint32_t *revision)
{
    *major = 0; *minor = 0; *build = 0; *revision = 0;
    return TA_OK;
}

int TA_Activate(uint32_t h, const void *options) { (void)h; (void)options; return TA_INVALID_KEY; }
int TA_ActivateFromFile(uint32_t h, const wchar16 *file) { (void)h; (void)file; return TA_INVALID_KEY; }
int TA_ActivationRequestToFile(uint32_t h, const wchar16 *file, const void *options) { (void)h; (void)file; (void)options; return TA_FAIL; }
int TA_CheckAndSavePKey(uint32_t h, const wchar16 *key, uint32_t flags) { (void)h; (void)key; (void)flags; return TA_FAIL; }
int TA_Deactivate(uint32_t h, uint8_t eraseKey) { (void)h; (void)eraseKey; return TA_FAIL; }
int TA_DeactivationRequestToFile(uint32_t h, const wchar16 *file, uint8_t eraseKey) { (void)h; (void)file; (void)eraseKey; return TA_FAIL; }
int TA_GetExtraData(uint32_t h, wchar16 *buffer, int length) { (void)h; (void)buffer; (void)length; return TA_FAIL; }
int TA_GetFeatureValue(uint32_t h, const wchar16 *name, wchar16 *buffer, int length) { (void)h; (void)name; (void)buffer; (void)length; return TA_FAIL; }
int TA_GetPKey(uint32_t h, wchar16 *buffer, int length) { (void)h; (void)buffer; (void)length; return TA_NO_KEY; }
int TA_IsActivated(uint32_t h) { (void)h; return TA_FAIL; }
int TA_IsDateValid(uint32_t h, const wchar16 *date, uint32_t flags) { (void)h; (void)date; (void)flags; return TA_FAIL; }
int TA_IsGenuine(uint32_t h) { (void)h; return TA_FAIL; }
int TA_IsGenuineEx(uint32_t h, const void *options) { (void)h; (void)options; return TA_FAIL; }
int TA_GenuineDays(uint32_t h, uint32_t days, uint32_t grace, uint32_t *remaining, uint16_t *inGrace) { (void)h; (void)days; (void)grace; *remaining = 0; *inGrace = 0; return TA_FAIL; }
int TA_IsProductKeyValid(uint32_t h) { (void)h; return TA_FAIL; }
int TA_TrialDaysRemaining(uint32_t h, uint32_t flags, uint32_t *remaining) { (void)h; (void)flags; *remaining = 0; return TA_FAIL; }
int TA_UseTrial(uint32_t h, uint32_t flags, const wchar16 *extra) { (void)h; (void)flags; (void)extra; return TA_FAIL; }
int TA_UseTrialVerifiedRequest(uint32_t h, const wchar16 *file, const wchar16 *extra) { (void)h; (void)file; (void)extra; return TA_FAIL; }
int TA_UseTrialVerifiedFromFile(uint32_t h, const wchar16 *file, uint32_t flags) { (void)h; (void)file; (void)flags; return TA_FAIL; }
int TA_ExtendTrial(uint32_t h, uint32_t flags, const wchar16 *extension) { (void)h; (void)flags; (void)extension; return TA_FAIL; }
