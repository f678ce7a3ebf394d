/* Stand-in for IntegrationSupport.dll, the native library that 002_IntegrationSupportDotNet wraps. The sign-in
   and dashboard service behind it is not rebuilt: the calls answer as a client that reaches no service and has
   nobody signed in. The AES string calls and GetProcessIdFromThread do their work; the inactivity settings are
   only stored, and nothing acts on them.
   The stdcall AES exports are named without decoration; the kernel32 stand-in maps the decorated names. */
#include <openssl/evp.h>
#include <openssl/rand.h>
#include <openssl/sha.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

static char app_code[256];
static int inactivity_enabled, inactivity_secs;
static time_t last_activity;

static void put(char *buf, int size, const char *s)
{
    if (buf && size > 0) snprintf(buf, size, "%s", s);
}

/* No service is reached, so the client never connects: 0. */
int InitWelrodexEx(const char *AppName, const char *AppCode, const char *AppVersion, const char *AppPass,
                   int AppUrl, int AppHwnd, int iThreadId, int AppControl, int AppMode)
{
    put(app_code, sizeof app_code, AppCode ? AppCode : "");
    last_activity = time(NULL);
    return 0;
}

void NotifyAppClose(void) {}

/* Only the application's own code is known; no request, session or server without the service. */
void GetRequestIdentifierValue(char *AppCode, char *Identifier, char *SessionId, char *Server, int size)
{
    put(AppCode, size, app_code);
    put(Identifier, size, "");
    put(SessionId, size, "");
    put(Server, size, "");
}

/* The process id when the thread (a Linux thread id) belongs to this process, else 0. */
int GetProcessIdFromThread(int ThreadId)
{
    char path[64];
    snprintf(path, sizeof path, "/proc/self/task/%d", ThreadId);
    return ThreadId > 0 && access(path, F_OK) == 0 ? getpid() : 0;
}

intptr_t getDashboardWindowHandle(void) { return 0; }
int getDashboardVerificationMessage(void) { return 0; }
void ResetInactivity(void) { last_activity = time(NULL); }
void EnableInactivityTimeout(int bEnable) { inactivity_enabled = bEnable != 0; last_activity = time(NULL); }
void setInactivity(int secs) { inactivity_secs = secs; }
void ForceWindowToForGround(int secs) {}

/* Nobody is signed in. */
int WhoAmI(char *Account, char *UserName, int buffersize)
{
    put(Account, buffersize, "");
    put(UserName, buffersize, "");
    return 0;
}

/* AES-256-CBC, key = SHA-256 of the password, a random IV in front of the cipher text. Returns the length
   written to out, or -1. */
static int aes(int enc, const unsigned char *in, int len, const char *pw, unsigned char *out)
{
    unsigned char key[32];
    int n1 = 0, n2 = 0, off = enc ? 16 : 0, ok;
    EVP_CIPHER_CTX *ctx;
    if (!enc && (len < 32 || len % 16)) return -1;
    if (enc && RAND_bytes(out, 16) != 1) return -1;
    SHA256((const unsigned char *)pw, strlen(pw), key);
    ctx = EVP_CIPHER_CTX_new();
    ok = ctx && EVP_CipherInit_ex(ctx, EVP_aes_256_cbc(), NULL, key, enc ? out : in, enc)
        && EVP_CipherUpdate(ctx, out + off, &n1, in + 16 - off, len - 16 + off)
        && EVP_CipherFinal_ex(ctx, out + off + n1, &n2);
    EVP_CIPHER_CTX_free(ctx);
    return ok ? off + n1 + n2 : -1;
}

static int unhex(const char *s, unsigned char *out)
{
    int n = 0;
    unsigned int b;
    if (strlen(s) % 2) return -1;
    for (; *s; s += 2, n++)
        if (sscanf(s, "%2x", &b) != 1) return -1; else out[n] = b;
    return n;
}

static int unbase64(const char *s, unsigned char *out)
{
    int len = strlen(s), n;
    if (len % 4 || (n = EVP_DecodeBlock(out, (const unsigned char *)s, len)) < 0) return -1;
    return n - (len && s[len - 1] == '=') - (len > 1 && s[len - 2] == '=');
}

/* Encrypts message; writes the cipher text as text (hex, or base64) and a terminating 0 to bReturn. */
static void encrypt_text(const char *message, const char *Password, char *bReturn, int base64)
{
    int len = strlen(message), n, i;
    unsigned char *raw = malloc(len + 32);
    n = aes(1, (const unsigned char *)message, len, Password, raw);
    if (n < 0) *bReturn = 0;
    else if (base64) EVP_EncodeBlock((unsigned char *)bReturn, raw, n);
    else { for (i = 0; i < n; i++) sprintf(bReturn + 2 * i, "%02X", raw[i]); bReturn[2 * n] = 0; }
    free(raw);
}

/* Decrypts what encrypt_text wrote; writes the text and a 0, or an empty text if it does not decrypt. */
static void decrypt_text(const char *message, const char *Password, char *bReturn, int base64)
{
    unsigned char *raw = malloc(strlen(message) + 4);
    int n = base64 ? unbase64(message, raw) : unhex(message, raw);
    if (n >= 0) n = aes(0, raw, n, Password, (unsigned char *)bReturn);
    bReturn[n < 0 ? 0 : n] = 0;
    free(raw);
}

void AesEncryptString_VB_stdcall(const char *message, const char *Password, char *bReturn) { encrypt_text(message, Password, bReturn, 0); }
void AesDecryptString_VB_stdcall(const char *message, const char *Password, char *bReturn) { decrypt_text(message, Password, bReturn, 0); }
void AesBase64EncryptString_VB_stdcall(const char *message, const char *Password, char *bReturn) { encrypt_text(message, Password, bReturn, 1); }
void AesBase64DecryptString_VB_stdcall(const char *message, const char *Password, char *bReturn) { decrypt_text(message, Password, bReturn, 1); }
